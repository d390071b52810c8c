Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>
    ''' A quarter's affidavits of a sanctioned proposal: the architect's, the developer's and the
    ''' site photos (IsArchitect, IsDeveloper, IsSitePhoto, each a state of that part) and the
    ''' quarter's FinalStatus (an enAffidavitStatus value).
    ''' </summary>
    Public Class B_ProjectAffidavits

        Public Enum enAffidavitStatus
            Validated = 1
            NotValidated = 2
            PartlyValidated = 3
            Submitted = 4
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
            B_Rows.Load(Me, "SELECT * FROM B_ProjectAffidavits WHERE Id = @p0", CLng(Val(If(oId, 0))))
        End Sub

        ''' <summary>Adds this row; Id holds its new ID.</summary>
        Public Function Save() As Integer
            Id = 0
            Return CInt(B_Rows.Insert(Me, "B_ProjectAffidavits", "Id"))
        End Function

        Public Sub Update()
            B_Rows.Update(Me, "B_ProjectAffidavits", "Id")
        End Sub

        ''' <summary>True when the proposal's affidavit of that year and quarter has that FinalStatus.</summary>
        Public Function CheckAffidavit(ByVal oProposalId As Object, ByVal oYear As Object, ByVal oQuarter As Object, ByVal iFinalStatus As Integer) As Boolean
            Return CLng(Db.Scalar("SELECT COUNT(*) FROM B_ProjectAffidavits WHERE ProposalId = @p0 AND Years = @p1 AND QuarterType = @p2 AND FinalStatus = @p3",
                CLng(Val(If(oProposalId, 0))), CLng(Val(If(oYear, 0))), CLng(Val(If(oQuarter, 0))), iFinalStatus)) > 0
        End Function

        ''' <summary>The proposal's affidavit rows of that year and quarter.</summary>
        Public Function GetAffidavitByStatus(ByVal oProposalId As Object, ByVal oYear As Object, ByVal oQuarter As Object, Optional ByVal sStatus As String = "") As DataSet
            Return B_Rows.AsDataSet(Db.Table("SELECT * FROM B_ProjectAffidavits WHERE ProposalId = @p0 AND Years = @p1 AND QuarterType = @p2 ORDER BY Id",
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

        ''' <summary>The sanctioned proposals whose affidavits of a year and quarter are in a state, for the affidavit work lists.</summary>
        Public Function GetAffidavitPendingList(ByVal iListType As Integer, ByVal i2 As Integer, ByVal i3 As Integer, ByVal sCaseTrack As String,
                ByVal oYear As Object, ByVal oQuarter As Object, ByVal eStatus As enAffidavitStatus, Optional ByVal oPersonId As Object = "",
                Optional ByVal i9 As Integer = 0, Optional ByVal sArchitectStates As String = "", Optional ByVal sDeveloperStates As String = "",
                Optional ByVal sSitePhotoStates As String = "", Optional ByVal oOfficerId As Object = "", Optional ByVal oOtherStatus As Object = "") As DataTable
            Throw New NotImplementedException("Issue 10: affidavits")
        End Function
    End Class
End Namespace
