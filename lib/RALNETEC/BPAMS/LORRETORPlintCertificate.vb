Imports RALNETEC.DataAccess

Namespace RALNETEC.BPAMS
    ''' <summary>A certificate (plinth, ...) applied for under a proposal's file number (BCPNo).</summary>
    Public Class LORRETORPlintCertificate

        Public Enum CertificateTypeEnum
            PlintCertificate = 1
        End Enum

        ''' <summary>1 or 2: the kind of application (the DCR cell shows document process 301 or 302).</summary>
        Public Property ApplicationType As Integer

        ''' <summary>Loads the proposal's certificate of that type (ApplicationType); stays 0 when there is none.</summary>
        Public Sub GetPlotDetailsRecord(ByVal lProposalID As Long, Optional ByVal iCertificateType As Integer = -1)
            Dim dt As DataTable = Db.Table("SELECT ApplicationType FROM LORRETORPlintCertificate WHERE ProposalID = @p0" &
                                           If(iCertificateType >= 0, " AND CertificateType = @p1", "") & " ORDER BY ID DESC", lProposalID, iCertificateType)
            If dt.Rows.Count > 0 Then clsDataAccessFunctions.FillAnyCase(Me, dt.Rows(0))
        End Sub

        ''' <summary>The certificates of that type under a file number (ID, ProposalID, BCPNo, CertificateType, ApplicationType).</summary>
        Public Function GetListofCertificates(ByVal sBCPNo As Object, ByVal iCertificateType As CertificateTypeEnum, Optional ByVal sOrderBy As String = "",
                                              Optional ByVal bDescending As Boolean = False) As DataSet
            Dim dt As DataTable = Db.Table("SELECT * FROM (SELECT ID, ProposalID, BCPNo, CertificateType, ApplicationType FROM LORRETORPlintCertificate " &
                                           "WHERE UPPER(BCPNo) = @p0 AND CertificateType = @p1) AS PROP" &
                                           clsDataAccessFunctions.OrderBy(sOrderBy, "ID", If(bDescending, 2, 1)),
                                           UCase(Trim(If(sBCPNo Is Nothing OrElse IsDBNull(sBCPNo), "", sBCPNo.ToString))), CInt(iCertificateType))
            dt.TableName = "LORRETORPlintCertificate"
            Dim ds As New DataSet
            ds.Tables.Add(dt)
            Return ds
        End Function
    End Class
End Namespace
