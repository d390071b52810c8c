Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports System.Xml
Imports RALNETEC.BPAMS
Imports System.Data


''' <summary>
''' Summary description for AddCondition
''' </summary>
<System.Web.Services.WebService(Namespace:="TreeGrid")> _
<System.Web.Services.WebServiceBinding(ConformsTo:=WsiProfiles.BasicProfile1_1)> _
<ToolboxItem(False)> _
Public Class AddCondition
    Inherits System.Web.Services.WebService

    <WebMethod()> _
    Public Function AddConditionsInGrid(ByVal iCategoryType As String, ByVal ProposalID As String, _
                                        ByVal CommonConditionCategory As String, _
                                        ByVal CommonConditionSubCategory As String, _
                                        ByVal CommonConditionSubCategory_DefaultAttachment As String) As String
        Try

            ' Create the xml document containg the records
            Dim doc As System.Xml.XmlDocument = New System.Xml.XmlDocument

            ' Grid element is the root element, in grid element we set the key attribute value.
            'This key value represents a logical key field which must be unique for each record.
            Dim R As XmlElement = doc.CreateElement("Grid")
            doc.AppendChild(R)
            ' The key element from ServiceCommonFunctions.GetTGKey is appended first, ahead of
            ' Body, directly under the root.
            R.AppendChild(ServiceCommonFunctions.GetTGKey(doc))

            'Add the body element 
            Dim B As XmlElement = doc.CreateElement("Body")
            R.AppendChild(B)

            'Add the B(row) element for the records. 
            Dim BI As XmlElement = doc.CreateElement("B")
            B.AppendChild(BI)

            Dim myProp As New RALNETEC.BPAMS.B_ProjectDetails
            ' Looks up the project details for the proposal in TCDataSource. Their DocId loads the
            ' message document whose State later decides whether rows keep a delete icon.
            myProp.GetDetailById(RALNETEC.BPAMS.B_ProjectDetails.enGetByID.ProposalId, ProposalID, "TCDataSource")
            Dim myMsgDoc As New CSMsgFLow.VMsgDocument
            myMsgDoc.GetDocumentById(myProp.DocId, 0)

            Dim myFnCommon As New fnCommon
            Dim myMstConditions As New RALNETEC.BPAMS.MSTConditions
            Dim myListOfAppPropConditions As New DataTable
            Dim myConditions As New RALNETEC.BPAMS.ProposalConditions
            Dim myListOfConditions As New DataTable
            Dim myListOfMstConditions As New DataTable
            Dim myListOfMstSubConditions As New DataTable
            Dim i As Integer
            Dim n As Integer
            Dim j As Integer
            Dim ConditionsRowSpan As Integer
            ' Master conditions of the requested category, sorted ascending by SubCategoryType.
            ' Each row supplies a subcategory id and its heading Description.
            myListOfMstConditions = myMstConditions.GetLstOfConditions(iCategoryType, "", 0, "", 0, True, "SubCategoryType", System.Windows.Forms.SortOrder.Ascending)
            If myListOfMstConditions.Rows.Count > 0 Then
                For i = 0 To myListOfMstConditions.Rows.Count - 1
                    ' CAI begins as the group's heading row. Conditions and ConditionsRowSpan are
                    ' set only on this first element, because after each append CAI is replaced by
                    ' a fresh element. For example, three saved conditions give three rows, and
                    ' only the first carries the heading and ConditionsRowSpan 3.
                    Dim CAI As XmlElement = doc.CreateElement("I")

                    ' Converted to Integer, so a non-numeric SubCategoryType raises an exception
                    ' and the whole call returns the blank grid.
                    Dim iID As Integer = myListOfMstConditions.Rows(i)("SubCategoryType")

                    CAI.SetAttribute("Conditions", myListOfMstConditions.Rows(i)("Description"))

                    CAI.SetAttribute("SubCategoryType", iID.ToString)
                    ' Saved conditions of this proposal for the current subcategory, sorted by
                    ' Pro_COND_SR_No so serial numbers come out in order.
                    myListOfAppPropConditions = myConditions.GetListOfAppPropConditions(ProposalID, 0, iID, "Pro_COND_SR_No", System.Windows.Forms.SortOrder.Ascending, iCategoryType, , , -1, "", "", -1, -1)

                    ' A Nothing result adds no row at all for this subcategory, not even the
                    ' heading.
                    If Not myListOfAppPropConditions Is Nothing Then


                        If myListOfAppPropConditions.Rows.Count > 0 Then
                            ConditionsRowSpan = myListOfAppPropConditions.Rows.Count
                            CAI.SetAttribute("ConditionsRowSpan", ConditionsRowSpan)

                            ' Here j is still 0, because it is reset at the end of every pass. The
                            ' test therefore checks only the first saved row, and when it does not
                            ' match, the subcategory adds no rows.
                            If iID = myListOfAppPropConditions.Rows(j)("SubCategoryType") Then
                                For j = 0 To myListOfAppPropConditions.Rows.Count - 1
                                    ' ChildConditions is set only when Remarks is non-blank, so a
                                    ' blank remark leaves the row without that attribute.
                                    If Not Trim(myListOfAppPropConditions.Rows(j)("Remarks")) = "" Then
                                        CAI.SetAttribute("ChildConditions", myListOfAppPropConditions.Rows(j)("Remarks"))
                                    End If
                                    CAI.SetAttribute("ConditionID", myListOfAppPropConditions.Rows(j)("ConditionID"))

                                    ' n is never reset between subcategories, so ID is unique
                                    ' across the whole response. Two rows in the first group and
                                    ' three in the next get IDs 1 to 5.
                                    n = n + 1
                                    CAI.SetAttribute("ID", n)
                                    CAI.SetAttribute("SubCategoryType", iID.ToString)

                                    ' A condiAttacht value of "0" means no attachment.
                                    ' AttachmentValue copies the raw value in both branches.
                                    If Not Trim(myListOfAppPropConditions.Rows(j)("condiAttacht")) = "0" Then

                                        CAI.SetAttribute("IsAttachment", "1")
                                        CAI.SetAttribute("AttachmentValue", myListOfAppPropConditions.Rows(j)("condiAttacht"))
                                    Else
                                        CAI.SetAttribute("IsAttachment", "0")
                                        CAI.SetAttribute("AttachmentValue", myListOfAppPropConditions.Rows(j)("condiAttacht"))
                                    End If
                                    CAI.SetAttribute("ConditionSRNo", myListOfAppPropConditions.Rows(j)("Pro_COND_SR_No"))

                                    ' Rows of the common subcategory get no delete icon. Every
                                    ' other row gets one.
                                    If Not iID = CommonConditionSubCategory Then
                                        CAI.SetAttribute("Delete", "|/BPAMS.Common/images/icons/delete.gif|15|15|0|0|||")
                                    End If

                                    ' Runs after the icon is set, so a read-only message document
                                    ' blanks Delete on every row, whatever its subcategory.
                                    If myMsgDoc.State = CSMsgFLow.clsMsgCommon.MsgState.ReadOnly Then
                                        CAI.SetAttribute("Delete", "")
                                    End If

                                    ' Val yields 0 for a non-numeric parameter. A matching
                                    ' subcategory is forced to show an attachment that cannot be
                                    ' edited, overriding the condiAttacht result above.
                                    If iID = Val(CommonConditionSubCategory_DefaultAttachment) Then
                                        CAI.SetAttribute("IsAttachment", "1")
                                        CAI.SetAttribute("IsAttachmentCanEdit", "0")
                                    End If


                                    ' Appending before creating a new element keeps the next row's
                                    ' attributes off the row just added.
                                    BI.AppendChild(CAI)
                                    CAI = doc.CreateElement("I")
                                Next
                            Else

                            End If
                        Else
                            ' Reached only when the subcategory has no saved conditions. Seeding
                            ' happens only for the common category.
                            If iCategoryType = CommonConditionCategory Then
                                If CommonConditionSubCategory = iID Then
                                    ' Master sub-conditions of the common category and
                                    ' subcategory, used as default rows when nothing is saved.
                                    myListOfMstSubConditions = myMstConditions.GetLstOfConditions(CommonConditionCategory, CommonConditionSubCategory, 0, "", -1, False, "SubCategoryType", System.Windows.Forms.SortOrder.Ascending)

                                    If Not myListOfMstSubConditions Is Nothing Then
                                        If myListOfMstSubConditions.Rows.Count > 0 Then
                                            ConditionsRowSpan = myListOfMstSubConditions.Rows.Count
                                            CAI.SetAttribute("ConditionsRowSpan", ConditionsRowSpan)

                                            For j = 0 To myListOfMstSubConditions.Rows.Count - 1
                                                If Not Trim(myListOfMstSubConditions.Rows(j)("Description")) = "" Then
                                                    CAI.SetAttribute("ChildConditions", myListOfMstSubConditions.Rows(j)("Description"))
                                                End If

                                                ' Seeded rows always start with no attachment.
                                                ' SubCategoryType is taken from the parameter rather
                                                ' than from the master row.
                                                CAI.SetAttribute("AttachmentValue", "0")
                                                CAI.SetAttribute("IsAttachment", "0")
                                                CAI.SetAttribute("ConditionID", myListOfMstSubConditions.Rows(j)("ConditionID"))
                                                n = n + 1
                                                CAI.SetAttribute("ID", n)
                                                CAI.SetAttribute("SubCategoryType", CommonConditionSubCategory)
                                                CAI.SetAttribute("ConditionSRNo", myListOfMstSubConditions.Rows(j)("CONDITIONS_SR_No"))

                                                BI.AppendChild(CAI)
                                                CAI = doc.CreateElement("I")
                                            Next
                                        End If
                                    End If
                                Else
                                    ' Any other subcategory in the common category gets only its
                                    ' heading row, with no ConditionsRowSpan.
                                    BI.AppendChild(CAI)
                                End If
                            End If
                        End If
                    End If
                    ' Resets per-subcategory state so the next group starts its row span afresh
                    ' and reads the first saved row at the j check.
                    j = 0
                    ConditionsRowSpan = 0
                Next
            Else

            End If
            ' Return the xml of records
            Return doc.InnerXml
        Catch ex As Exception
            ' Any exception, including failed lookups or conversions, yields the blank grid rather
            ' than a fault.
            Return ServiceCommonFunctions.GetTGBlank()
        End Try

    End Function

End Class
