' Serves a session-enabled web method that builds the XML for the master-conditions tree grid.
' Each master condition of a category becomes a row, followed by the conditions already saved
' against the proposal for the same subcategory. Master rows come from MSTConditions and saved
' rows from ProposalConditions. A configuration switch decides whether, when nothing is saved, the
' master conditions of that subcategory are listed instead. The result is returned as one XML
' string, or as an error grid if anything throws.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports System.Windows.Forms
Imports seConfigBPAMS
Imports RALNETEC.BPAMS
<System.Web.Services.WebService(Namespace:="TreeGrid")> _
<System.Web.Services.WebServiceBinding(ConformsTo:=WsiProfiles.BasicProfile1_1)> _
<ToolboxItem(False)> _
Public Class AddMasterConditions1
    Inherits System.Web.Services.WebService

#Region "Code Added 27.08.2014"

    <WebMethod(EnableSession:=True)> _
    Public Function LoadSavedMasterConditionsToGrid(iProposalID As String, iCategoryType As String, iVersionID As String, iObjectionType As String, iFlag As String) As String
        Try
            Dim xmlDoc As New System.Xml.XmlDocument
            Dim objConditions As New MSTConditions
            Dim dataTblConditions As New DataTable
            Dim objProConditions As New ProposalConditions
            Dim bCheck As Boolean = False
            Dim xmlGridelement, xmlBodyElem, xmlRowElem, xmlOutPutElem As System.Xml.XmlElement
            xmlGridelement = xmlDoc.CreateElement("Grid")
            xmlDoc.AppendChild(xmlGridelement)
            xmlGridelement.AppendChild(ServiceCommonFunctions.GetTGKey(xmlDoc))
            xmlBodyElem = xmlDoc.CreateElement("Body")
            xmlGridelement.AppendChild(xmlBodyElem)
            xmlRowElem = xmlDoc.CreateElement("B")
            xmlBodyElem.AppendChild(xmlRowElem)

            ' Master conditions for the category, ordered by ConditionId and then by serial
            ' number. A Nothing table skips the loop and returns a grid with an empty body.
            dataTblConditions = objConditions.GetLstOfConditions(iCategoryType, "", 0, "", 0, True, "ConditionId,CONDITIONS_SR_No", SortOrder.Ascending)
            If Not dataTblConditions Is Nothing Then
                For Each drRow As DataRow In dataTblConditions.Rows
                    xmlOutPutElem = xmlDoc.CreateElement("I")
                    xmlOutPutElem.SetAttribute("SubCategoryType", drRow("SubCategoryType"))
                    xmlOutPutElem.SetAttribute("NodeInfo", "Parent")
                    xmlOutPutElem.SetAttribute("Conditions", drRow("Description"))
                    xmlOutPutElem.SetAttribute("ConditionID", drRow("ConditionID"))

                    Dim dataTblProConditions As DataTable
                    bCheck = False

                    ' An empty version or objection type becomes -1. Otherwise Val keeps only the
                    ' leading number, so "12a" gives 12.
                    Dim iVersionIDTemp As Int64 = -1
                    If iVersionID <> "" Then
                        iVersionIDTemp = Val(iVersionID)
                    End If
                    Dim iObjectionTypeTemp As Int64 = -1
                    If iObjectionType <> "" Then
                        iObjectionTypeTemp = Val(iObjectionType)
                    End If

                    If Val(Config_Session.GetConfigValue("FillAutoConditionOnRightSideGrid")) = 1 Then
                        dataTblProConditions = objProConditions.GetListOfAppPropConditions(iProposalID, 0, drRow("SubCategoryType"), "ProposalID,BP.CreatedOn,Pro_COND_SR_No", SortOrder.Ascending, iCategoryType, 0, iObjectionTypeTemp, iVersionIDTemp, "", "", -1, -1)

                        ' The fallback applies only when the objection type is not 1, iFlag is not
                        ' "1", and nothing is saved for this subcategory. bCheck then makes the
                        ' child rows read Description instead of Remarks.
                        If Not Val(iObjectionTypeTemp) = "1" Then
                            If Trim(iFlag) = "1" Then
                            Else
                                If dataTblProConditions.Rows.Count > 0 Then
                                Else
                                    dataTblProConditions = Nothing
                                    dataTblProConditions = objConditions.GetLstOfConditions(iCategoryType, drRow("SubCategoryType"), 0, "", -1, False, "CONDITIONS_SR_No", SortOrder.Ascending)
                                    bCheck = True
                                End If
                            End If
                        End If
                    Else
                        dataTblProConditions = objProConditions.GetListOfAppPropConditions(iProposalID, 0, drRow("SubCategoryType"), "ProposalID,BP.CreatedOn,Pro_COND_SR_No", SortOrder.Ascending, iCategoryType, 0, iObjectionTypeTemp, iVersionIDTemp, "", "", -1, -1)
                    End If

                    ' A Nothing table leaves this master row out of the grid. An empty table
                    ' appends it unchanged as a Parent row in the Else branch below.
                    If Not dataTblProConditions Is Nothing Then
                        If dataTblProConditions.Rows.Count > 0 Then
                            ' When saved rows exist, the header element is rewritten as a
                            ' Child-type row with ConditionID 0 and empty ChildConditions. Its row
                            ' span counts the saved rows plus itself, so 3 saved conditions give a
                            ' ConditionsRowSpan of 4.
                            xmlOutPutElem.SetAttribute("ConditionsRowSpan", dataTblProConditions.Rows.Count + 1)
                            xmlOutPutElem.SetAttribute("SubCategoryType", drRow("SubCategoryType"))
                            xmlOutPutElem.SetAttribute("NodeInfo", "Child")
                            xmlOutPutElem.SetAttribute("ChildConditions", String.Empty)
                            xmlOutPutElem.SetAttribute("ConditionID", "0")
                            xmlRowElem.AppendChild(xmlOutPutElem)
                            ' A fresh element is created after each append, so setting attributes
                            ' for the next row never alters a row already in the tree. The last
                            ' element created is never appended.
                            xmlOutPutElem = xmlDoc.CreateElement("I")
                            For Each drProRow As DataRow In dataTblProConditions.Rows
                                xmlOutPutElem.SetAttribute("SubCategoryType", drProRow("SubCategoryType"))
                                xmlOutPutElem.SetAttribute("NodeInfo", "Child")

                                If bCheck Then
                                    xmlOutPutElem.SetAttribute("ChildConditions", drProRow("Description"))
                                Else
                                    xmlOutPutElem.SetAttribute("ChildConditions", drProRow("Remarks"))
                                End If
                                xmlOutPutElem.SetAttribute("ConditionID", drProRow("ConditionID"))
                                xmlOutPutElem.SetAttribute("Delete", "|/BPAMS.Common/images/icons/delete.gif|15|15|0|0|||")
                                xmlRowElem.AppendChild(xmlOutPutElem)
                                xmlOutPutElem = xmlDoc.CreateElement("I")
                            Next
                        Else
                            xmlRowElem.AppendChild(xmlOutPutElem)
                        End If
                    End If
                Next
            End If
            Return xmlDoc.InnerXml
        Catch ex As Exception
            ' Any exception discards the partly built grid and returns the shared error grid with
            ' an empty message.
            Return ServiceCommonFunctions.GetTGError("")
        End Try
    End Function

#End Region

End Class
