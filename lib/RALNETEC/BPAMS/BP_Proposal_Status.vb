Imports System.Reflection
Imports System.Text.RegularExpressions
Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>
    ''' The status row of a proposal (one per ProposalID): document, drawing (technical), site and
    ''' other sub-states, the drawing verification state, remarks and the dates of the scrutiny steps.
    ''' The drawing sub-state is in the numbering of clsEnums.enDrawingState.
    ''' </summary>
    Public Class BP_Proposal_Status

        ''' <summary>Document sub-state (DocSubStatus), as DocumentStatus.</summary>
        Public Enum enDocSubStatus
            DocumentNoRecieved = 0
            DocumentRecevied = 1
            DocumentVerifyFailed = 2
            DocumentVerifysuccess = 3
        End Enum

        ''' <summary>The document sub-state a receipt sets.</summary>
        Public Enum DocStatus
            NotReceived = 0
            Received = 1
            NotValid = 2
            Valid = 3
        End Enum

        ''' <summary>Site sub-state (SiteSubStatus), as SiteVisitStatus.</summary>
        Public Enum enSiteSubStatus
            SiteVisitNotRequired = 0
            SitevisitRejected = 2
            SitevisitSuccess = 3
        End Enum

        ''' <summary>Drawing sub-state (DwgSubStatus) in the numbering of clsEnums.enDrawingState.</summary>
        Public Enum enDrawingSubStatus
            AttachmentNotDone = 0
            AttachmentDone = 1
            VerificationDone = 2
            ConversionDone = 3
            ScrunitySuccess = 4
            PassedInRules = 5
            VerificationNotInformat = 6
            AcceptableInRule = 7
            FeeScrutinysuccess = 8
            FailedinRule = 9
            ScrunityFailed = 10
            NotAcceptableinRule = 11
            ConversionNotDone = 12
            VerificationInformat = 13
        End Enum

        ''' <summary>Names of the drawing sub-states (System.Enum.GetName of DwgSubStatus), as clsEnums.enDrawingState.</summary>
        Public Enum enDrawingState
            DNA = 0
            SP = 1
            SCD = 3
            SD = 4
            DPIR = 5
            DNI = 6
            PP = 7
            PD = 8
            FIR = 9
            DRIR = 10
            CP = 11
            CCD = 12
            CD = 13
            PV = 14
            IDG = 15
            VBO = 16
        End Enum

        ''' <summary>Property-tax state (TaxStatus).</summary>
        Public Enum enPropertyTax
            alldocumentrejected = 2
        End Enum

        ''' <summary>List types of B_ProjectDetails.GetProposalList.</summary>
        Public Enum DashboardListType
            PendingDocuments = 3
        End Enum

        Public Property ProposalID As Integer
        Public Property MsgID As Long
        Public Property AcknowlegementNo As String = ""
        Public Property DocSubStatus As Integer
        Public Property DocReceiveDate As Date = #1/1/1900#
        Public Property DwgSubStatus As Integer
        Public Property DwgVerifyState As Integer
        Public Property DwgRemark As String = ""
        Public Property DwgScrutinyDate As Date = #1/1/1900#
        Public Property ScrutinyDoneDate As Date = #1/1/1900#
        Public Property ScrutinyVerifyDate As Date = #1/1/1900#
        Public Property PrintingDoneDate As Date = #1/1/1900#
        Public Property SiteSubStatus As Integer
        Public Property SiteVisitRemark As String = ""
        Public Property OtherSubStatus As Integer
        Public Property TaxStatus As Integer
        Public Property Remark As String = ""
        Public Property IsPermanentReject As Integer
        Public Property IsResubmitRequired As Integer

        ''' <summary>
        ''' Loads the status row of the proposal into this object. A proposal with no row yet keeps
        ''' ProposalID and the message of its proposal (B_ProjectDetails.DocId), the rest empty.
        ''' </summary>
        Public Function GetByProcessID(ByVal lProposalID As Long, Optional ByVal sConnName As String = "TCDataSource") As BP_Proposal_Status
            If Not BP_Rows.Load(Me, "SELECT * FROM BP_Proposal_Status WHERE ProposalID = @p0", lProposalID) Then
                ProposalID = CInt(lProposalID)
                If BP_Rows.HasColumns("B_ProjectDetails", "ProposalId", "DocId") Then
                    MsgID = CLng(Val(If(Db.Scalar("SELECT DocId FROM B_ProjectDetails WHERE ProposalId = @p0", lProposalID), 0)))
                End If
            End If
            Return Me
        End Function

        ''' <summary>Writes the status row of ProposalID, inserting it when the proposal has none yet.</summary>
        Public Sub Update()
            If Db.Scalar("SELECT COUNT(*) FROM BP_Proposal_Status WHERE ProposalID = @p0", ProposalID) > 0 Then
                BP_Rows.Update(Me, "BP_Proposal_Status", "ProposalID")
            Else
                BP_Rows.Insert(Me, "BP_Proposal_Status", "ProposalID", True)
            End If
        End Sub

        ''' <summary>
        ''' The proposals of a drawing-scrutiny list (ListProposal), by inward date: ProposalID, MsgId,
        ''' BCPNO (file number), TempNO, ReservationID, CaseType, ProposedProject, ProposalInwardDate,
        ''' StartDate (the scrutiny date), Name and ArchitectTypeName (the applicant), State (of the
        ''' message), FlowID (its last flow) and DwgSubStatus. Filters: lPersonId, the applicant, when
        ''' above 0; sStates, message states; sDwgSubStatus, drawing sub-states; the inward dates; sFileNo,
        ''' part of the file or temporary number. The posts, project types and folder do not filter.
        ''' </summary>
        Public Shared Function GetMessage_Process(ByVal iListType As Integer, Optional ByVal iFolder As Integer = 0, Optional ByVal lApplicantId As Long = -1,
                Optional ByVal lPersonId As Long = -1, Optional ByVal o5 As Object = Nothing, Optional ByVal o6 As Object = Nothing,
                Optional ByVal o7 As Object = Nothing, Optional ByVal sPostIds As String = "", Optional ByVal sStates As String = "",
                Optional ByVal iScrutiny As Integer = 0, Optional ByVal sDwgSubStatus As String = "", Optional ByVal sProjectTypes As String = "",
                Optional ByVal sOrderBy As String = "", Optional ByVal o14 As Object = Nothing, Optional ByVal dFrom As Date = #1/1/1900#,
                Optional ByVal dTo As Date = #1/1/1900#, Optional ByVal sFileNo As String = "", Optional ByVal sCaseTrack As String = "",
                Optional ByVal sFileNo2 As String = "") As DataTable
            Dim oCols As List(Of String) = BP_Rows.Columns("B_ProjectDetails")
            Dim fCol = Function(sColumn As String) As String
                           Dim sFound As String = oCols.Find(Function(c) String.Equals(c, sColumn, StringComparison.OrdinalIgnoreCase))
                           Return If(sFound Is Nothing, "NULL", "p." & sFound)
                       End Function
            If fCol("ProposalId") = "NULL" Then Return New DataTable
            Dim sDocId As String = fCol("DocId"), sApplicant As String = fCol("ApplicantId"), sDate As String = fCol("ProposalDate")
            Dim sName As String = "NULL", sState As String = "NULL", sFlow As String = "0"
            If BP_Rows.HasColumns("Expert", "ExpertID", "Name") Then sName = "(SELECT e.Name FROM Expert e WHERE e.ExpertID = " & sApplicant & ")"
            If BP_Rows.HasColumns("VMsgDocument", "DocID", "State") Then sState = "(SELECT m.State FROM VMsgDocument m WHERE m.DocID = " & sDocId & ")"
            For Each sMsgCol In {"MsgID", "DocID", "MessageID"}
                If BP_Rows.HasColumns("VMsgFlow", "FlowID", sMsgCol) Then
                    sFlow = "COALESCE((SELECT MAX(f.FlowID) FROM VMsgFlow f WHERE f." & sMsgCol & " = " & sDocId & "), 0)"
                    Exit For
                End If
            Next
            Dim oValues As New List(Of Object)
            Dim sWhere As String = ""
            If lPersonId > 0 AndAlso sApplicant <> "NULL" Then
                sWhere &= " AND " & sApplicant & " = @p" & oValues.Count
                oValues.Add(lPersonId)
            End If
            Dim sList As String = BP_Rows.NumberList(sDwgSubStatus)
            If sList IsNot Nothing Then sWhere &= " AND COALESCE(s.DwgSubStatus, 0) IN (" & sList & ")"
            sList = BP_Rows.NumberList(sStates)
            If sList IsNot Nothing AndAlso sState <> "NULL" Then sWhere &= " AND " & sState & " IN (" & sList & ")"
            If dFrom.Year > 1900 AndAlso sDate <> "NULL" Then
                sWhere &= " AND " & sDate & " >= @p" & oValues.Count
                oValues.Add(dFrom.Date)
            End If
            If dTo.Year > 1900 AndAlso sDate <> "NULL" Then
                sWhere &= " AND " & sDate & " < @p" & oValues.Count
                oValues.Add(dTo.Date.AddDays(1))
            End If
            If Trim(If(sFileNo, "")) <> "" Then
                sWhere &= " AND (" & fCol("FileNo") & " LIKE @p" & oValues.Count & " OR " & fCol("TempNo") & " LIKE @p" & oValues.Count & ")"
                oValues.Add("%" & Trim(sFileNo) & "%")
            End If
            Return Db.Table("SELECT " & fCol("ProposalId") & " AS ProposalID, " & sDocId & " AS MsgId, " & fCol("FileNo") & " AS BCPNO, " &
                fCol("TempNo") & " AS TempNO, 0 AS ReservationID, " & fCol("CaseType") & " AS CaseType, " & fCol("ProjectType") & " AS ProposedProject, " &
                sDate & " AS ProposalInwardDate, s.DwgScrutinyDate AS StartDate, " & sName & " AS Name, " & sName & " AS ArchitectTypeName, " &
                sState & " AS State, " & sFlow & " AS FlowID, COALESCE(s.DwgSubStatus, 0) AS DwgSubStatus" &
                " FROM B_ProjectDetails p LEFT JOIN BP_Proposal_Status s ON s.ProposalID = " & fCol("ProposalId") & " WHERE 1 = 1" & sWhere &
                " ORDER BY 8" & If(iListType = 2, " DESC", ""), oValues.ToArray())
        End Function
    End Class

    ''' <summary>
    ''' Row helpers of the B_*, BP_* and CALRERA* data classes (each class keeps one table named as the class,
    ''' whose columns are named as its properties): load an object from the first row of a query,
    ''' insert or update an object's table from its properties, look at a table's columns.
    ''' </summary>
    Friend Module BP_Rows
        Private ReadOnly oName As New Regex("^\w+$")

        ''' <summary>A table or column name from a caller, checked against \w+.</summary>
        Friend Function CheckName(ByVal sName As String) As String
            If sName Is Nothing OrElse Not oName.IsMatch(sName) Then Throw New ArgumentException("Not a column name: " & sName)
            Return sName
        End Function

        ''' <summary>The columns of a table; empty when there is no such table.</summary>
        Friend Function Columns(ByVal sTable As String) As List(Of String)
            Dim oCols As New List(Of String)
            For Each dr As DataRow In Db.Table("PRAGMA table_info(" & CheckName(sTable) & ")").Rows
                oCols.Add(CStr(dr("name")))
            Next
            Return oCols
        End Function

        Friend Function HasColumns(ByVal sTable As String, ByVal ParamArray sColumns() As String) As Boolean
            Dim oCols As List(Of String) = Columns(sTable)
            If oCols.Count = 0 Then Return False
            For Each sCol In sColumns
                If Not oCols.Exists(Function(s) String.Equals(s, sCol, StringComparison.OrdinalIgnoreCase)) Then Return False
            Next
            Return True
        End Function

        ''' <summary>Fills the object from the first row of the query; False when there is none.</summary>
        Friend Function Load(ByVal oTarget As Object, ByVal sSql As String, ByVal ParamArray oValues() As Object) As Boolean
            Dim dt As DataTable = Db.Table(sSql, oValues)
            If dt.Rows.Count = 0 Then Return False
            Db.Fill(oTarget, dt.Rows(0))
            Return True
        End Function

        ''' <summary>A property value as the database keeps it: an empty date is NULL, Booleans and enums are numbers.</summary>
        Friend Function DbValue(ByVal oValue As Object) As Object
            If oValue Is Nothing Then Return DBNull.Value
            If TypeOf oValue Is Date Then
                If CDate(oValue) = Date.MinValue Then Return DBNull.Value
                Return oValue
            End If
            If TypeOf oValue Is Boolean Then Return If(CBool(oValue), 1, 0)
            If oValue.GetType().IsEnum Then Return Convert.ToInt64(oValue)
            Return oValue
        End Function

        ''' <summary>The columns of the table that are readable properties of the object, with their values.</summary>
        Private Sub ColumnValues(ByVal oSource As Object, ByVal sTable As String, ByVal oNames As List(Of String), ByVal oValues As List(Of Object))
            For Each sCol In Columns(sTable)
                Dim oProp As PropertyInfo = oSource.GetType().GetProperty(sCol, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
                If oProp IsNot Nothing AndAlso oProp.CanRead AndAlso oProp.GetIndexParameters().Length = 0 Then
                    oNames.Add(sCol)
                    oValues.Add(DbValue(oProp.GetValue(oSource, Nothing)))
                End If
            Next
        End Sub

        ''' <summary>
        ''' Inserts the object's row. The key column is left to SQLite unless bKeepKey or the key
        ''' property already holds a number above 0. Returns the row's key, also written back into the
        ''' key property.
        ''' </summary>
        Friend Function Insert(ByVal oSource As Object, ByVal sTable As String, ByVal sKey As String, Optional ByVal bKeepKey As Boolean = False) As Long
            Dim oNames As New List(Of String), oValues As New List(Of Object)
            ColumnValues(oSource, sTable, oNames, oValues)
            Dim iKey As Integer = oNames.FindIndex(Function(s) String.Equals(s, sKey, StringComparison.OrdinalIgnoreCase))
            If Not bKeepKey AndAlso iKey >= 0 AndAlso Val(If(TypeOf oValues(iKey) Is DBNull, 0, oValues(iKey))) <= 0 Then
                oNames.RemoveAt(iKey)
                oValues.RemoveAt(iKey)
            End If
            Dim oParams As New List(Of String)
            For i As Integer = 0 To oNames.Count - 1
                oParams.Add("@p" & i)
            Next
            Dim lId As Long = Db.Insert("INSERT INTO " & CheckName(sTable) & " (" & String.Join(", ", oNames) & ") VALUES (" & String.Join(", ", oParams) & ")", oValues.ToArray())
            Dim oKey As PropertyInfo = oSource.GetType().GetProperty(sKey, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
            If bKeepKey AndAlso oKey IsNot Nothing Then Return CLng(Val(oKey.GetValue(oSource, Nothing)))
            If oKey IsNot Nothing AndAlso oKey.CanWrite Then oKey.SetValue(oSource, Convert.ChangeType(lId, oKey.PropertyType), Nothing)
            Return lId
        End Function

        ''' <summary>Writes every column of the object's row, found by its key property.</summary>
        Friend Function Update(ByVal oSource As Object, ByVal sTable As String, ByVal sKey As String) As Integer
            Dim oNames As New List(Of String), oValues As New List(Of Object)
            ColumnValues(oSource, sTable, oNames, oValues)
            Dim iKey As Integer = oNames.FindIndex(Function(s) String.Equals(s, sKey, StringComparison.OrdinalIgnoreCase))
            If iKey < 0 Then Throw New ArgumentException("No key column " & sKey & " in " & sTable)
            Dim oKeyValue As Object = oValues(iKey)
            oNames.RemoveAt(iKey)
            oValues.RemoveAt(iKey)
            Dim oSets As New List(Of String)
            For i As Integer = 0 To oNames.Count - 1
                oSets.Add(oNames(i) & " = @p" & i)
            Next
            oValues.Add(oKeyValue)
            Return Db.Execute("UPDATE " & CheckName(sTable) & " SET " & String.Join(", ", oSets) & " WHERE " & CheckName(sKey) & " = @p" & oNames.Count, oValues.ToArray())
        End Function

        ''' <summary>A DataSet holding one table.</summary>
        Friend Function AsDataSet(ByVal dt As DataTable) As DataSet
            Dim ds As New DataSet
            ds.Tables.Add(dt)
            Return ds
        End Function

        ''' <summary>
        ''' ORDER BY of a caller's column (" SortID ", "Msg.MsgCreateDt" keeps its last part) when the
        ''' column is one of the allowed ones, else of the default; iSort is a SortOrder (2 descending).
        ''' </summary>
        Friend Function OrderBy(ByVal sColumn As String, ByVal iSort As Integer, ByVal sDefault As String, ByVal ParamArray sAllowed() As String) As String
            Dim sCol As String = Trim(If(sColumn, ""))
            If sCol.Contains(".") Then sCol = sCol.Substring(sCol.LastIndexOf("."c) + 1)
            If sCol = "" OrElse Not oName.IsMatch(sCol) OrElse Not Array.Exists(sAllowed, Function(s) String.Equals(s, sCol, StringComparison.OrdinalIgnoreCase)) Then sCol = sDefault
            Return " ORDER BY " & sCol & If(iSort = 2, " DESC", "")
        End Function

        ''' <summary>
        ''' ORDER BY a caller's column ("Msg.MsgCreateDt" keeps its last part) when it is a column of
        ''' one of the tables, else by sDefault.
        ''' </summary>
        Friend Function TableOrderBy(ByVal sColumn As String, ByVal bDescending As Boolean, ByVal sDefault As String, ByVal ParamArray sTables() As String) As String
            Dim sCol As String = Trim(If(sColumn, ""))
            If sCol.Contains(".") Then sCol = sCol.Substring(sCol.LastIndexOf("."c) + 1)
            Dim bKnown As Boolean = False
            If sCol <> "" AndAlso oName.IsMatch(sCol) Then
                For Each sTable In sTables
                    If HasColumns(sTable, sCol) Then bKnown = True
                Next
            End If
            If Not bKnown Then sCol = sDefault
            Return " ORDER BY " & CheckName(sCol) & If(bDescending, " DESC", "")
        End Function

        ''' <summary>The numbers of a comma list ("1,2") for an IN (...) clause; Nothing when there are none.</summary>
        Friend Function NumberList(ByVal sList As Object) As String
            Dim oNums As New List(Of String)
            For Each sPart In Split(CStr(If(sList, "")), ",")
                If IsNumeric(Trim(sPart)) Then oNums.Add(CStr(CLng(Val(Trim(sPart)))))
            Next
            If oNums.Count = 0 Then Return Nothing
            Return String.Join(",", oNums)
        End Function
    End Module
End Namespace
