Imports RALNETEC.DataAccess

Namespace seConfigBPAMS
    ''' <summary>
    ''' Numbers of documents (file numbers, challans, receipts, certificates): one running number
    ''' per document kind and year, in the clsDocNumber table (DocumentID, Prefix, NumberYear,
    ''' LastNumber).
    ''' </summary>
    Public Class clsDocNumber

        Public Enum enDocumentList
            iFileNo = 1
            Challansno = 2
            StateChallan = 3
            BeldatoBDCChallan = 4
            BeldatoDevelopmentChallan = 5
            receiptNo = 6
            DCR_ReceiptNo = 7
            DP_No = 8
            SanctionCommencementCertificate = 9
        End Enum

        ''' <summary>
        ''' The next number of a document kind, as "ORG/PREFIX/YEAR/n" (the session's organisation
        ''' short name first when there is one); n starts again at 1 each year.
        ''' </summary>
        Public Shared Function GetNextNumber(ByVal eDocument As enDocumentList) As String
            Dim iYear As Integer = Today.Year
            Dim dt As DataTable = Db.Table("UPDATE clsDocNumber SET LastNumber = CASE WHEN NumberYear = @p1 THEN LastNumber + 1 ELSE 1 END, NumberYear = @p1 " &
                                           "WHERE DocumentID = @p0 RETURNING Prefix, LastNumber", CInt(eDocument), iYear)
            If dt.Rows.Count = 0 Then
                Db.Execute("INSERT OR IGNORE INTO clsDocNumber (DocumentID, Prefix, NumberYear, LastNumber) VALUES (@p0, @p1, @p2, 0)", CInt(eDocument), eDocument.ToString(), iYear)
                Return GetNextNumber(eDocument)
            End If
            Dim sOrg As String = Convert.ToString(Config_Session.SessionValue(Config_Session.enConfigKeys.OrgShortName))
            Dim sNumber As String = dt.Rows(0)("Prefix") & "/" & iYear & "/" & dt.Rows(0)("LastNumber")
            If sOrg <> "" Then sNumber = sOrg & "/" & sNumber
            Return sNumber
        End Function
    End Class
End Namespace
