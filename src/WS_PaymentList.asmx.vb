Imports System.Web.Services
Imports System.ComponentModel
Imports System.Xml
Imports RALNETEC.BPAMS

''' <summary>
''' The payment list of a proposal (UC_PaymentList's grid on ApplicationFrm and ViewProposal): its
''' challans, each with its amount and the receipt of its payment.
''' </summary>
<System.Web.Script.Services.ScriptService()> _
<System.Web.Services.WebService(Namespace:="TreeGrid")> _
<System.Web.Services.WebServiceBinding(ConformsTo:=WsiProfiles.BasicProfile1_1)> _
<ToolboxItem(False)> _
Public Class WS_PaymentList
    Inherits System.Web.Services.WebService

    ''' <summary>The grid's rows; isEditChallanRequired is posted by the grid with the proposal.</summary>
    <WebMethod(EnableSession:=True)> _
    Public Function GetPaymentList(ByVal Proposalid As Integer, ByVal isEditChallanRequired As String) As String
        ' Any exception in the query or in a single row discards every row built so far, and the
        ' Catch below answers with ServiceCommonFunctions.GetTGBlank instead.
        Try
            ' Only challans with Active status are requested, sorted ascending; the other filters
            ' are passed as -1, NotDefined or 1/1/1900.
            Dim dsChallan As DataSet = New B_ProposalChallans().GetChallanRecordByProposalId(Proposalid, -1, clsEnums.enChallanType.NotDefined, #1/1/1900#, #1/1/1900#, clsEnums.enChallanStatus.Active, "", System.Windows.Forms.SortOrder.Ascending, clsEnums.enPaymentStatus.NotDefined)
            Dim ResourceXML As New XmlDocument
            ' The result is a Grid element holding the GetTGKey element and then Body, with every
            ' challan row placed under Body's single B element.
            Dim Grid As XmlElement = ResourceXML.CreateElement("Grid")
            ResourceXML.AppendChild(Grid)
            Grid.AppendChild(ServiceCommonFunctions.GetTGKey(ResourceXML))
            Dim Body As XmlElement = ResourceXML.CreateElement("Body")
            Grid.AppendChild(Body)
            Dim B As XmlElement = ResourceXML.CreateElement("B")
            Body.AppendChild(B)
            For Each dr As DataRow In dsChallan.Tables(0).Rows
                Dim Row As XmlElement = ResourceXML.CreateElement("I")
                Row.SetAttribute("ChallanID", dr("ChallanID"))
                Row.SetAttribute("ProposalID", dr("ProposalID"))
                Row.SetAttribute("ChallanNo", dr("ChallanNo"))
                Row.SetAttribute("ChallanNoClass", "LinkTreeGrid")
                ' CDate throws on a DBNull Challandate, which ends the whole list through the
                ' Catch below.
                Row.SetAttribute("Challandate", fnCommon.convertdate(CDate(dr("Challandate"))))
                Row.SetAttribute("TotalAmountByAuthority", dr("TotalAmountByAuthority"))
                Row.SetAttribute("TotalAmountByAuthorityFormat", ServiceCommonFunctions.GetTGFormat(",", ".", "2", "0"))
                ' Appending "" turns a DBNull status into an empty string, which Val reads as 0,
                ' so a null status is compared as 0.
                If Val(dr("PaymentStatus") & "") <> clsEnums.enPaymentStatus.NotPaid Then
                    Row.SetAttribute("ReceiptNo", dr("ReceiptNo") & "")
                    Row.SetAttribute("PaymentAmount", dr("PaymentAmount") & "")
                    Row.SetAttribute("PaymentAmountFormat", ServiceCommonFunctions.GetTGFormat(",", ".", "2", "0"))
                    ' PaymentDate is written only when the column holds a value; ReceiptNo and
                    ' PaymentAmount fall back to empty text instead.
                    If Not IsDBNull(dr("PaymentDate")) Then Row.SetAttribute("PaymentDate", fnCommon.convertdate(CDate(dr("PaymentDate"))))
                    Row.SetAttribute("ChallanStatus", "Receipt")
                Else
                    ' Unpaid rows carry no receipt, payment amount or payment date attributes.
                    Row.SetAttribute("ChallanStatus", "Pay Now")
                End If
                Row.SetAttribute("ChallanStatusClass", "LinkTreeGrid")
                B.AppendChild(Row)
            Next
            ' InnerXml returns the whole document as one string with no XML declaration.
            Return ResourceXML.InnerXml
        Catch ex As Exception
            Return ServiceCommonFunctions.GetTGBlank
        End Try
    End Function
End Class
