Imports System.Reflection
Imports System.Text.RegularExpressions
Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>
    ''' The proposal: file and temporary numbers, owner, applicant (architect, an ExpertID), case and
    ''' project type, its folder under Proposal\ and its message (DocId, the CSMsgFLow docket).
    ''' The callers look a proposal up by its ProposalId or by its DocId and often pass one for the
    ''' other, so a proposal row keeps ProposalId = DocId where it can.
    ''' </summary>
    Public Class B_ProjectDetails

        ''' <summary>What GetDetailById looks the proposal up by: 1 its ProposalId, 2 its message (DocId).</summary>
        Public Enum enGetByID
            ProposalId = 1
            GetDetailById = 1
            bycaseId = 1
            ID = 1
            iProjNo = 1
            ProjectDetailsId = 1
            DetailByProposalId = 1
            GetByProposalId = 1
            ProjID = 1
            DocumentId = 1
            CalreraProposal_APPROVED = 1
            Proposal_Temp_No = 1
            ProjectDetail_DocumentId = 1
            MessageID = 2
            GetByMsgID = 2
            msgid = 2
            ProposalByMessageId = 2
            Proposal_ID = 2
            ProjectDetailId = 2
            ProjectID = 2
            PropId = 2
            DocId = 2
        End Enum

        ''' <summary>How GetProposalList compares its two numeric filters.</summary>
        Public Enum enFilterType
            Equal = 1
            EqualTo = 1
        End Enum

        Public Property ProposalId As Integer
        Public Property DocId As Integer
        Public Property ParentProposalId As Integer
        Public Property FileNo As String = ""
        Public Property TempNo As String = ""
        Public Property FormNo As String = ""
        Public Property FolderPath As String = ""
        Public Property ProposalDate As Date = #1/1/1900#
        Public Property ApplicantId As Integer
        Public Property ApplicationType As Integer
        Public Property CaseType As Integer
        Public Property CaseTrack As Integer
        Public Property CaseDept As String = ""
        Public Property Category As Integer
        Public Property ProjectType As Integer
        Public Property RevisionNo As Integer
        Public Property NoofSubmission As Integer
        Public Property CreatedOfficeId As Integer
        Public Property LocationID As Integer
        Public Property Title As String = ""
        Public Property OwnerName As String = ""
        Public Property OwnerAddress As String = ""
        Public Property Address1 As String = ""
        Public Property City As String = ""
        Public Property OwnerPincode As String = ""
        Public Property DependentName As String = ""
        Public Property Owner_ContactNo As String = ""
        Public Property Owner_EmailId As String = ""
        Public Property LandlineNumber As String = ""
        Public Property DeveloperName As String = ""
        Public Property Developer_LicenceNo As String = ""
        Public Property Self_Selluse As Integer
        Public Property ApprovedByID As Integer
        Public Property ApprovedOn As Date = #1/1/1900#

        ''' <summary>Loads the proposal of that ProposalId (enGetByID 1) or message (2) into this object; Nothing when there is none.</summary>
        Public Function GetDetailById(ByVal eBy As enGetByID, ByVal oId As Object, Optional ByVal sConnName As String = "DataSource") As B_ProjectDetails
            Dim sColumn As String = If(eBy = enGetByID.MessageID, "DocId", "ProposalId")
            If B_Rows.Load(Me, "SELECT * FROM B_ProjectDetails WHERE " & sColumn & " = @p0", CLng(Val(If(oId, 0)))) Then Return Me
            Return Nothing
        End Function

        ''' <summary>Loads the proposal whose site visit (B_ProjectSiteVisits) has that action item.</summary>
        Public Function GetDetailByActionId(ByVal oActionId As Object) As B_ProjectDetails
            If B_Rows.Load(Me, "SELECT p.* FROM B_ProjectDetails p JOIN B_ProjectSiteVisits s ON s.ProposalID = p.ProposalId WHERE s.ActionId = @p0 ORDER BY s.ID DESC LIMIT 1", CLng(Val(If(oActionId, 0)))) Then Return Me
            Return Nothing
        End Function

        ''' <summary>The proposal's row (with MsgId, its message) as a table.</summary>
        Public Function GetDetailByProposalId(ByVal oProposalId As Object) As DataTable
            Return Db.Table("SELECT p.*, p.DocId AS MsgId FROM B_ProjectDetails p WHERE p.ProposalId = @p0", CLng(Val(If(oProposalId, 0))))
        End Function

        ''' <summary>The state of a message (CSMsgFLow VMsgDocument.State) as text; "0" when it is not known.</summary>
        Public Function GetMessageState(ByVal oDocId As Object) As String
            If Not B_Rows.HasColumns("VMsgDocument", "DocID", "State") Then Return "0"
            Dim oState As Object = Db.Scalar("SELECT State FROM VMsgDocument WHERE DocID = @p0", CLng(Val(If(oDocId, 0))))
            If oState Is Nothing OrElse IsDBNull(oState) Then Return "0"
            Return CStr(oState)
        End Function

        ''' <summary>
        ''' Adds this proposal (for the code that creates proposals); with ProposalId 0 it takes its
        ''' message's number (DocId) when there is one, so that ProposalId = DocId. Returns ProposalId.
        ''' </summary>
        Public Function Save() As Integer
            If ProposalId <= 0 AndAlso DocId > 0 AndAlso CLng(Db.Scalar("SELECT COUNT(*) FROM B_ProjectDetails WHERE ProposalId = @p0", DocId)) = 0 Then ProposalId = DocId
            Return CInt(B_Rows.Insert(Me, "B_ProjectDetails", "ProposalId"))
        End Function

        ''' <summary>Writes this proposal's row.</summary>
        Public Sub Update()
            B_Rows.Update(Me, "B_ProjectDetails", "ProposalId")
        End Sub

        ''' <summary>Proposals by file (or temporary) number, with MsgId, their message.</summary>
        Public Function getListbyFileNo(ByVal sFileNo As String, Optional ByVal iArchitectId As Integer = -1, Optional ByVal iCaseType As Integer = -1,
                Optional ByVal sState As String = "", Optional ByVal iLocationId As Integer = -1, Optional ByVal sOrderBy As String = "ProposalId",
                Optional ByVal bDescending As Boolean = False, Optional ByVal iProjectType As Integer = -1, Optional ByVal sOwnerName As String = "",
                Optional ByVal bAll As Boolean = False, Optional ByVal iOfficeId As Integer = -1, Optional ByVal iOrgId As Integer = -1) As DataSet
            Return B_Rows.AsDataSet(Db.Table("SELECT p.*, p.DocId AS MsgId FROM B_ProjectDetails p WHERE UPPER(p.FileNo) = UPPER(@p0) OR UPPER(p.TempNo) = UPPER(@p0)" &
                B_Rows.OrderBy(sOrderBy, bDescending, "ProposalId", "B_ProjectDetails"), Trim(If(sFileNo, ""))))
        End Function

        ''' <summary>
        ''' The messages of a proposal's family (the proposal and the proposals made from it), newest
        ''' first: DocId, MsgId, ProposalId.
        ''' </summary>
        Public Function getProjectMessages(ByVal iListType As Integer, ByVal sMsgTypes As String, ByVal oProposalId As Object,
                Optional ByVal i4 As Integer = 0, Optional ByVal i5 As Integer = 0, Optional ByVal i6 As Integer = 0, Optional ByVal s7 As String = "",
                Optional ByVal s8 As String = "", Optional ByVal sOrderBy As String = "", Optional ByVal bDescending As Boolean = False,
                Optional ByVal i11 As Integer = 0, Optional ByVal s12 As String = "", Optional ByVal dFrom As Date = #1/1/1900#,
                Optional ByVal dTo As Date = #1/1/1900#, Optional ByVal i15 As Integer = 0, Optional ByVal i16 As Integer = 0,
                Optional ByVal i17 As Integer = 0, Optional ByVal iScrutiny As Integer = 0, Optional ByVal s19 As String = "") As DataSet
            Return B_Rows.AsDataSet(Db.Table("SELECT p.DocId, p.DocId AS MsgId, p.ProposalId, p.FileNo, p.TempNo FROM B_ProjectDetails p " &
                "WHERE p.ProposalId = @p0 OR p.ParentProposalId = @p0 ORDER BY p.DocId DESC", CLng(Val(If(oProposalId, 0)))))
        End Function

        ''' <summary>
        ''' Proposals for the lists and consoles: the proposal's columns with MsgId (its message), State
        ''' (the message's state), DwgSubStatus (BP_Proposal_Status), FlowID and Remarks (the message's
        ''' last flow). Filters: oApplicantId (the architect) when above 0; sStates, the message states
        ''' ("0", "50", "1,2,4"); sDwgSubStatus, drawing sub-statuses; oProposalId when above 0.
        ''' </summary>
        Public Shared Function GetProposalList(ByVal iListType As Integer, Optional ByVal iFolder As Integer = 0, Optional ByVal oApplicantId As Object = -1,
                Optional ByVal oAppTypeId As Object = -1, Optional ByVal sPostOrOrg As String = "", Optional ByVal sStates As String = "",
                Optional ByVal iScrutiny As Integer = 0, Optional ByVal sDwgSubStatus As String = "", Optional ByVal sProjectTypes As String = "",
                Optional ByVal sOrderBy As String = "ProposalId", Optional ByVal bDescending As Boolean = False,
                Optional ByVal dFrom As Date = #1/1/1900#, Optional ByVal dTo As Date = #1/1/1900#, Optional ByVal s14 As String = "",
                Optional ByVal s15 As String = "", Optional ByVal i16 As Integer = -1, Optional ByVal d17 As Date = #1/1/1900#,
                Optional ByVal d18 As Date = #1/1/1900#, Optional ByVal s19 As String = "", Optional ByVal s20 As String = "",
                Optional ByVal i21 As Integer = -1, Optional ByVal sCaseTrack As String = "", Optional ByVal oProposalId As Object = -1,
                Optional ByVal i24 As Integer = -1, Optional ByVal s25 As String = "", Optional ByVal s26 As String = "",
                Optional ByVal s27 As String = "", Optional ByVal eFilter1 As enFilterType = enFilterType.Equal, Optional ByVal i29 As Integer = -1,
                Optional ByVal eFilter2 As enFilterType = enFilterType.Equal, Optional ByVal i31 As Integer = -1, Optional ByVal i32 As Integer = -1,
                Optional ByVal s33 As String = "", Optional ByVal s34 As String = "", Optional ByVal s35 As String = "",
                Optional ByVal s36 As String = "", Optional ByVal b37 As Boolean = False, Optional ByVal b38 As Boolean = False,
                Optional ByVal i39 As Integer = -1, Optional ByVal s40 As String = "", Optional ByVal s41 As String = "") As DataTable
            Dim sState As String = "0", sDwg As String = "0", sFlow As String = "0", sRemarks As String = "''"
            If B_Rows.HasColumns("VMsgDocument", "DocID", "State") Then sState = "COALESCE((SELECT m.State FROM VMsgDocument m WHERE m.DocID = p.DocId), 0)"
            If B_Rows.HasColumns("BP_Proposal_Status", "ProposalID", "DwgSubStatus") Then sDwg = "COALESCE((SELECT s.DwgSubStatus FROM BP_Proposal_Status s WHERE s.ProposalID = p.ProposalId LIMIT 1), 0)"
            For Each sMsgCol In {"MsgID", "DocID", "MessageID"}
                If B_Rows.HasColumns("VMsgFlow", "FlowID", sMsgCol) Then
                    sFlow = "COALESCE((SELECT MAX(f.FlowID) FROM VMsgFlow f WHERE f." & sMsgCol & " = p.DocId), 0)"
                    If B_Rows.HasColumns("VMsgFlow", "Remarks") Then sRemarks = "COALESCE((SELECT f.Remarks FROM VMsgFlow f WHERE f." & sMsgCol & " = p.DocId ORDER BY f.FlowID DESC LIMIT 1), '')"
                    Exit For
                End If
            Next
            Dim lApplicantId As Long = CLng(Val(If(oApplicantId, 0)))
            Dim lProposalId As Long = CLng(Val(If(oProposalId, 0)))
            Dim oValues As New List(Of Object)
            Dim sWhere As String = ""
            If lApplicantId > 0 Then
                sWhere &= " AND p.ApplicantId = @p" & oValues.Count
                oValues.Add(lApplicantId)
            End If
            If lProposalId > 0 Then
                sWhere &= " AND p.ProposalId = @p" & oValues.Count
                oValues.Add(lProposalId)
            End If
            Dim sList As String = B_Rows.NumberList(sStates)
            If sList IsNot Nothing Then sWhere &= " AND " & sState & " IN (" & sList & ")"
            sList = B_Rows.NumberList(sDwgSubStatus)
            If sList IsNot Nothing Then sWhere &= " AND " & sDwg & " IN (" & sList & ")"
            Return Db.Table("SELECT * FROM (SELECT p.*, p.DocId AS MsgId, " & sState & " AS State, " & sDwg & " AS DwgSubStatus, " & sFlow & " AS FlowID, " &
                sRemarks & " AS Remarks FROM B_ProjectDetails p WHERE 1 = 1" & sWhere & ") q" & B_Rows.OrderBy(sOrderBy, bDescending, "ProposalId", "B_ProjectDetails"), oValues.ToArray())
        End Function
    End Class
    ''' <summary>
    ''' Row helpers of the B_* data classes (each class keeps one table named as the class, whose
    ''' columns are named as its properties): load an object from the first row of a query, insert or
    ''' update an object's table from its properties, look at another table's columns.
    ''' </summary>
    Friend NotInheritable Class B_Rows
        Private Shared ReadOnly oName As New Regex("^\w+$")

        ''' <summary>A table or column name from a caller, checked against \w+.</summary>
        Friend Shared Function CheckName(ByVal sName As String) As String
            If sName Is Nothing OrElse Not oName.IsMatch(sName) Then Throw New ArgumentException("Not a column name: " & sName)
            Return sName
        End Function

        ''' <summary>The columns of a table; empty when there is no such table.</summary>
        Friend Shared Function Columns(ByVal sTable As String) As List(Of String)
            Dim oCols As New List(Of String)
            For Each dr As DataRow In Db.Table("PRAGMA table_info(" & CheckName(sTable) & ")").Rows
                oCols.Add(CStr(dr("name")))
            Next
            Return oCols
        End Function

        Friend Shared Function HasColumns(ByVal sTable As String, ByVal ParamArray sColumns() As String) As Boolean
            Dim oCols As List(Of String) = Columns(sTable)
            For Each sCol In sColumns
                If Not oCols.Exists(Function(s) String.Equals(s, sCol, StringComparison.OrdinalIgnoreCase)) Then Return False
            Next
            Return True
        End Function

        ''' <summary>Fills the object from the first row of the query; False when there is none.</summary>
        Friend Shared Function Load(ByVal oTarget As Object, ByVal sSql As String, ByVal ParamArray oValues() As Object) As Boolean
            Dim dt As DataTable = Db.Table(sSql, oValues)
            If dt.Rows.Count = 0 Then Return False
            Db.Fill(oTarget, dt.Rows(0))
            Return True
        End Function

        ''' <summary>A property value as the database keeps it: an empty date is NULL, Booleans and enums are numbers.</summary>
        Friend Shared Function DbValue(ByVal oValue As Object) As Object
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
        Private Shared Sub ColumnValues(ByVal oSource As Object, ByVal sTable As String, ByVal oNames As List(Of String), ByVal oValues As List(Of Object))
            For Each sCol In Columns(sTable)
                Dim oProp As PropertyInfo = oSource.GetType().GetProperty(sCol, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
                If oProp IsNot Nothing AndAlso oProp.CanRead AndAlso oProp.GetIndexParameters().Length = 0 Then
                    oNames.Add(sCol)
                    oValues.Add(DbValue(oProp.GetValue(oSource, Nothing)))
                End If
            Next
        End Sub

        ''' <summary>
        ''' Inserts the object's row. The key column is left to SQLite unless the key property already
        ''' holds a number above 0. Returns the row's key, also written back into the key property.
        ''' </summary>
        Friend Shared Function Insert(ByVal oSource As Object, ByVal sTable As String, ByVal sKey As String) As Long
            Dim oNames As New List(Of String), oValues As New List(Of Object)
            ColumnValues(oSource, sTable, oNames, oValues)
            Dim iKey As Integer = oNames.FindIndex(Function(s) String.Equals(s, sKey, StringComparison.OrdinalIgnoreCase))
            If iKey >= 0 AndAlso Val(If(TypeOf oValues(iKey) Is DBNull, 0, oValues(iKey))) <= 0 Then
                oNames.RemoveAt(iKey)
                oValues.RemoveAt(iKey)
            End If
            Dim oParams As New List(Of String)
            For i As Integer = 0 To oNames.Count - 1
                oParams.Add("@p" & i)
            Next
            Dim lId As Long = Db.Insert("INSERT INTO " & CheckName(sTable) & " (" & String.Join(", ", oNames) & ") VALUES (" & String.Join(", ", oParams) & ")", oValues.ToArray())
            Dim oKey As PropertyInfo = oSource.GetType().GetProperty(sKey, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
            If oKey IsNot Nothing AndAlso oKey.CanWrite Then oKey.SetValue(oSource, Convert.ChangeType(lId, oKey.PropertyType), Nothing)
            Return lId
        End Function

        ''' <summary>Writes every column of the object's row, found by its key property.</summary>
        Friend Shared Function Update(ByVal oSource As Object, ByVal sTable As String, ByVal sKey As String) As Integer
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
        Friend Shared Function AsDataSet(ByVal dt As DataTable) As DataSet
            Dim ds As New DataSet
            ds.Tables.Add(dt)
            Return ds
        End Function

        ''' <summary>
        ''' ORDER BY a caller's column ("Msg.MsgCreateDt" keeps its last part) when it is a column of
        ''' one of the tables, else by sDefault.
        ''' </summary>
        Friend Shared Function OrderBy(ByVal sColumn As String, ByVal bDescending As Boolean, ByVal sDefault As String, ByVal ParamArray sTables() As String) As String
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
        Friend Shared Function NumberList(ByVal sList As String) As String
            Dim oNums As New List(Of String)
            For Each sPart In Split(If(sList, ""), ",")
                If IsNumeric(Trim(sPart)) Then oNums.Add(CStr(CLng(Val(Trim(sPart)))))
            Next
            If oNums.Count = 0 Then Return Nothing
            Return String.Join(",", oNums)
        End Function
    End Class
End Namespace
