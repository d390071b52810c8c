Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>
    ''' A quarter's affidavits of a sanctioned proposal: the architect's, the developer's and the
    ''' site photos (IsArchitect, IsDeveloper, IsSitePhoto, each a state of that part) and the
    ''' quarter's FinalStatus (an enAffidavitStatus value).
    ''' </summary>
    Public Class B_ProjectAffidavits

        ''' <summary>
        ''' The quarter's FinalStatus as AttchAffidavitFiles writes it: 0 while parts are missing or
        ''' partly verified, 1 when all three are attached (enVerified.Verified), 2 when the officer
        ''' rejected (enVerified.Rejected), 4 when he verified all three (Completed_Verified_By_Architect).
        ''' </summary>
        Public Enum enAffidavitStatus
            PartlyValidated = 0
            Submitted = 1
            NotValidated = 2
            Validated = 4
            Resubmitted = 5
        End Enum

        Public Property Id As Integer
        Public Property ProposalId As Integer
        Public Property Years As Integer
        Public Property QuarterType As Integer
        Public Property IsArchitect As Integer
        Public Property IsDeveloper As Integer
        Public Property IsSitePhoto As Integer
        Public Property FinalStatus As Integer

        ''' <summary>Loads the affidavit row of that ID into this object.</summary>
        Public Sub GetDetailsById(ByVal oId As Object)
            BP_Rows.Load(Me, "SELECT * FROM B_ProjectAffidavits WHERE Id = @p0", CLng(Val(If(oId, 0))))
        End Sub

        ''' <summary>Adds this row; Id holds its new ID.</summary>
        Public Function Save() As Integer
            Id = 0
            Return CInt(BP_Rows.Insert(Me, "B_ProjectAffidavits", "Id"))
        End Function

        Public Sub Update()
            BP_Rows.Update(Me, "B_ProjectAffidavits", "Id")
        End Sub

        ''' <summary>True when the proposal's affidavit of that year and quarter has that FinalStatus.</summary>
        Public Function CheckAffidavit(ByVal oProposalId As Object, ByVal oYear As Object, ByVal oQuarter As Object, ByVal iFinalStatus As Integer) As Boolean
            Return CLng(Db.Scalar("SELECT COUNT(*) FROM B_ProjectAffidavits WHERE ProposalId = @p0 AND Years = @p1 AND QuarterType = @p2 AND FinalStatus = @p3",
                CLng(Val(If(oProposalId, 0))), CLng(Val(If(oYear, 0))), CLng(Val(If(oQuarter, 0))), iFinalStatus)) > 0
        End Function

        ''' <summary>The proposal's affidavit rows of that year and quarter.</summary>
        Public Function GetAffidavitByStatus(ByVal oProposalId As Object, ByVal oYear As Object, ByVal oQuarter As Object, Optional ByVal sStatus As String = "") As DataSet
            Return BP_Rows.AsDataSet(Db.Table("SELECT * FROM B_ProjectAffidavits WHERE ProposalId = @p0 AND Years = @p1 AND QuarterType = @p2 ORDER BY Id",
                CLng(Val(If(oProposalId, 0))), CLng(Val(If(oYear, 0))), CLng(Val(If(oQuarter, 0)))))
        End Function

        ''' <summary>The proposal's affidavit rows by year and quarter.</summary>
        Public Function GetAffedavitList(ByVal oProposalId As Object, Optional ByVal sStatus As String = "") As DataTable
            Return Db.Table("SELECT * FROM B_ProjectAffidavits WHERE ProposalId = @p0 ORDER BY Years, QuarterType, Id", CLng(Val(If(oProposalId, 0))))
        End Function

        ''' <summary>How many years the proposal has affidavits for.</summary>
        Public Function GetTotalNoOfYearCount(ByVal oProposalId As Object) As Integer
            Return CInt(Db.Scalar("SELECT COUNT(DISTINCT Years) FROM B_ProjectAffidavits WHERE ProposalId = @p0", CLng(Val(If(oProposalId, 0)))))
        End Function

        ''' <summary>The years the proposal has affidavits for (column Years).</summary>
        Public Function GetTotalNoOfYears(ByVal oProposalId As Object) As DataTable
            Return Db.Table("SELECT DISTINCT Years FROM B_ProjectAffidavits WHERE ProposalId = @p0 ORDER BY Years", CLng(Val(If(oProposalId, 0))))
        End Function

        ''' <summary>
        ''' The sanctioned proposals (a CC number in CALRERASanctionDetails), of the architect
        ''' oPersonId when above 0, with their affidavit of that year and quarter (AffidavitId,
        ''' IsArchitect, IsDeveloper, IsSitePhoto, FinalStatus; NULL when none yet) and the columns
        ''' of the work lists (ProposalId, BCPNO, TempNO, ArchitectTypeName, RevNo, CaseType, InwardDate).
        ''' A part is done when its state is in its list (sArchitectStates, ...; "" takes any state).
        ''' eStatus Submitted: the quarters still to be attached (no row, or a part not done);
        ''' Resubmitted: the quarters attached (every part done) and neither verified nor rejected;
        ''' any other: the quarters of that FinalStatus. Every officer (oOfficerId) sees every proposal;
        ''' the list type, case track and oOtherStatus (the status of the tab opposite) do not narrow it.
        ''' </summary>
        Public Function GetAffidavitPendingList(ByVal iListType As Integer, ByVal i2 As Integer, ByVal i3 As Integer, ByVal sCaseTrack As String,
                ByVal oYear As Object, ByVal oQuarter As Object, ByVal eStatus As enAffidavitStatus, Optional ByVal oPersonId As Object = "",
                Optional ByVal i9 As Integer = 0, Optional ByVal sArchitectStates As String = "", Optional ByVal sDeveloperStates As String = "",
                Optional ByVal sSitePhotoStates As String = "", Optional ByVal oOfficerId As Object = "", Optional ByVal oOtherStatus As Object = "") As DataTable
            Dim dt As DataTable = Db.Table("SELECT p.ProposalId, p.FileNo AS BCPNO, p.TempNo AS TempNO, IFNULL(e.Name, '') AS ArchitectTypeName," &
                " p.RevisionNo AS RevNo, p.CaseType, p.ProposalDate AS InwardDate, a.Id AS AffidavitId, a.IsArchitect, a.IsDeveloper, a.IsSitePhoto, a.FinalStatus" &
                " FROM B_ProjectDetails p LEFT JOIN Expert e ON e.ExpertID = p.ApplicantId" &
                " LEFT JOIN B_ProjectAffidavits a ON a.Id = (SELECT MAX(x.Id) FROM B_ProjectAffidavits x WHERE x.ProposalId = p.ProposalId AND x.Years = @p0 AND x.QuarterType = @p1)" &
                " WHERE EXISTS (SELECT 1 FROM CALRERASanctionDetails s WHERE s.ProposalID = p.ProposalId AND IFNULL(s.CCNO, '') <> '')" &
                " AND (@p2 <= 0 OR p.ApplicantId = @p2) ORDER BY p.ProposalId DESC",
                CLng(Val(If(oYear, 0))), CLng(Val(If(oQuarter, 0))), CLng(Val(If(oPersonId, 0).ToString)))
            For i As Integer = dt.Rows.Count - 1 To 0 Step -1
                Dim dr As DataRow = dt.Rows(i)
                Dim bRow As Boolean = Not IsDBNull(dr("AffidavitId"))
                Dim bDone As Boolean = bRow AndAlso InStates(dr("IsArchitect"), sArchitectStates) AndAlso InStates(dr("IsDeveloper"), sDeveloperStates) AndAlso InStates(dr("IsSitePhoto"), sSitePhotoStates)
                Dim bKeep As Boolean
                Select Case eStatus
                    Case enAffidavitStatus.Submitted
                        bKeep = Not bDone
                    Case enAffidavitStatus.Resubmitted
                        bKeep = bDone AndAlso CInt(dr("FinalStatus")) <> enAffidavitStatus.Validated AndAlso CInt(dr("FinalStatus")) <> enAffidavitStatus.NotValidated
                    Case Else
                        bKeep = bRow AndAlso CInt(dr("FinalStatus")) = eStatus
                End Select
                If Not bKeep Then dt.Rows.RemoveAt(i)
            Next
            Return dt
        End Function

        Private Shared Function InStates(ByVal oState As Object, ByVal sStates As String) As Boolean
            If Trim(If(sStates, "")) = "" Then Return True
            If IsDBNull(oState) Then Return False
            For Each sState As String In Split(sStates, ",")
                If Val(sState) = CInt(oState) Then Return True
            Next
            Return False
        End Function
    End Class
End Namespace
