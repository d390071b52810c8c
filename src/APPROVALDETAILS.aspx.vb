' Writes a proposal's approval details into its Data.xml file under
' INWARDINFO/PROPOSAL_DETAILS/APPROVALDETAILS. RunExe finds the proposal's folder and sanction
' number and makes sure the APPROVALDETAILS element exists. It then clears the old APPROVAL_NO,
' COMMISSIONER_NO and CONDITIONS children and appends fresh ones. Finally, setAreaNodesValueByNew
' fills CONDITIONS with one CONDITION element per drawing condition. CreateNode edits a document
' in memory, while RemoveNode loads and saves the file itself, so callers must reload or save
' around each RemoveNode call to keep the two in step.
Imports System.Xml
Imports RALNETEC.BPAMS
Partial Class APPROVALDETAILS
    Inherits System.Web.UI.Page

#Region "Create_XML 03_10_2011"
    Public Sub RunExe(ByVal iProposalId As Integer)
        Dim objProjectDetails As New RALNETEC.BPAMS.B_ProjectDetails
        Dim bProjectExist As Boolean = False
        Dim objInwardOutwardDetail As New RALNETEC.BPAMS.BP_InwardOutward
        Dim dcDate As String
        Dim sCCNO As String

        ' Any exception in this block is caught and ignored, so the caller gets no signal, and any
        ' file saves already made stay on disk.
        Try

            objProjectDetails.GetDetailById(RALNETEC.BPAMS.B_ProjectDetails.enGetByID.ProposalID, iProposalId, "TCDataSource")
            If Not objProjectDetails Is Nothing Then
                Dim sPath As String
                Dim dataXmlPath As String
                Dim folderPath As String
                dataXmlPath = seConfigBPAMS.Config_Session.UploadedFilePhysicalPath()
                folderPath = "Proposal\" & Trim(objProjectDetails.FolderPath)
                BPAMSCommon.CheckFolderPath(folderPath)
                ' The file path is the upload root, then "Proposal\", then the trimmed folder,
                ' then "\Data.xml"; a folder of "P12" gives root + "Proposal\P12\Data.xml".
                sPath = dataXmlPath & "Proposal\" & Trim(objProjectDetails.FolderPath) & "\Data.xml"
                Dim oSanctionDetails As New RALNETEC.BPAMS.CALRERASanctionDetails
                oSanctionDetails.GetSanctionDetailsRecord(iProposalId, -1, -1, "", -1)
                If Not oSanctionDetails Is Nothing Then
                    ' The sanction number becomes the APPROVAL_NO text written below.
                    sCCNO = oSanctionDetails.CCNO
                    dcDate = oSanctionDetails.CCDate
                End If
                oSanctionDetails = Nothing

                Dim APPROVALDETAILSNODE As XmlNode
                Dim xmlDoc As New System.Xml.XmlDocument
                Dim fs
                ''Create XML
                fs = CreateObject("Scripting.FileSystemObject")
                xmlDoc.Load(sPath)

                APPROVALDETAILSNODE = xmlDoc.SelectSingleNode("/INWARDINFO/PROPOSAL_DETAILS/APPROVALDETAILS")
                If APPROVALDETAILSNODE Is Nothing Then
                    ' CreateNode attaches to the first PROPOSAL_DETAILS element in the document,
                    ' and the save lets the file-based RemoveNode calls below see the new element.
                    CreateNode(xmlDoc, "PROPOSAL_DETAILS", "APPROVALDETAILS", "")
                    xmlDoc.Save(sPath)
                End If

                RemoveNode(sPath, "APPROVALDETAILS", "APPROVAL_NO")
                RemoveNode(sPath, "APPROVALDETAILS", "APPROVAL_NO")
                RemoveNode(sPath, "APPROVALDETAILS", "COMMISSIONER_NO")
                RemoveNode(sPath, "APPROVALDETAILS", "CONDITIONS")

                ' RemoveNode changed the file, not xmlDoc, so the document is reloaded; saving the
                ' old copy would bring the removed nodes back.
                xmlDoc.Load(sPath)

                CreateNode(xmlDoc, "APPROVALDETAILS", "APPROVAL_NO", sCCNO)
                CreateNode(xmlDoc, "APPROVALDETAILS", "COMMISSIONER_NO", "")
                CreateNode(xmlDoc, "APPROVALDETAILS", "CONDITIONS", "")
                xmlDoc.Save(sPath)
                ' This must follow the save above, because it reloads the file and adds CONDITION
                ' elements under the CONDITIONS element created just before.
                setAreaNodesValueByNew(sPath, iProposalId)
            End If

        Catch ex As Exception

        End Try
        objProjectDetails = Nothing


    End Sub
    Public Sub setAreaNodesValueByNew(ByVal XMLFilePath As String, ByVal iProposalId As Integer)
        Dim xmlDoc As System.Xml.XmlDocument
        Dim objctChild As System.Xml.XmlNode
        Dim dsAreaCategory As DataTable
        Dim objcond As New RALNETEC.BPAMS.ProposalConditions
        Dim iCnt As Integer
        Dim fs As Object

        Try
            xmlDoc = New System.Xml.XmlDocument
            xmlDoc.Load(XMLFilePath)
            objcond = New ProposalConditions
            ''Create XML
            fs = CreateObject("Scripting.FileSystemObject")

            ' The category filters come from config values: the subcategory goes through CLng,
            ' which throws on a blank or non-numeric value, while the category goes through Val,
            ' which turns such text into 0.
            dsAreaCategory = objcond.GetListOfAppPropConditions(iProposalId, 0, CLng(Trim(seConfigBPAMS.Config_Session.GetConfigValue("DrawingConditionSubCategory"))), "ProposalID,BP.CreatedOn,Pro_COND_SR_No", System.Windows.Forms.SortOrder.Ascending, CLng(Val(seConfigBPAMS.Config_Session.GetConfigValue("DrawingConditionCategory"))), ProposalConditions.IsCompliedEnum.All, ProposalConditions.ObjectionTypeEnum.All, -1, "", "", -1, -1, "")
            If Not dsAreaCategory Is Nothing Then

                For iCnt = 0 To dsAreaCategory.Rows.Count - 1
                    ' A DBNull Remarks value is written as an empty string.
                    Dim strData As String = Convert.ToString(dsAreaCategory.Rows(iCnt).Item("Remarks"))
                    ' Each row becomes a CONDITION with an ID attribute counting from 1, so three
                    ' rows get IDs 1, 2 and 3 in the query's sort order.
                    objctChild = CreateNode(xmlDoc, "CONDITIONS", "CONDITION", strData, "ID", iCnt + 1)
                Next
            End If
            dsAreaCategory = Nothing
            ' The save sits inside the Try, so on any error the file is left as RunExe saved it
            ' and the error is only logged.
            xmlDoc.Save(XMLFilePath)
        Catch ex As Exception
            RALNETEC.DataAccess.clsFunctions.ErrorLog(Now, "BPAMS.Common", "APPROVALDETAILS", "setAreaNodesValueByNew", ex.Message)
        Finally
            objcond = Nothing
            dsAreaCategory = Nothing
        End Try
    End Sub
#End Region


    ''' <summary>
    ''' Appends a new element to the first element anywhere in the document whose tag is ParentNode;
    ''' if none exists, parentNodee is Nothing and AppendChild throws. The change stays in memory
    ''' until the caller saves. The attribute is set only when AttributeName is not blank.
    ''' </summary>
    Public Function CreateNode(ByVal xmldoc As System.Xml.XmlDocument, ByVal ParentNode As String, ByVal NodeName As String, ByVal NodeValue As String, Optional ByVal AttributeName As String = "", Optional ByVal AttributeValue As String = "") As System.Xml.XmlNode
        Dim rootNode As System.Xml.XmlNode
        Dim parentNodee As System.Xml.XmlNode
        Dim xmlelmnt As System.Xml.XmlElement
        Dim xmlatt1 As System.Xml.XmlAttribute
        parentNodee = xmldoc.GetElementsByTagName(ParentNode).Item(0)
        rootNode = xmldoc.CreateElement(NodeName)
        parentNodee.AppendChild(rootNode)
        rootNode.InnerText = NodeValue
        If Trim(AttributeName) <> "" Then

            Dim objnodeSR1 As System.Xml.XmlElement
            objnodeSR1 = rootNode
            objnodeSR1.SetAttribute(AttributeName, AttributeValue)

        End If
        Return rootNode
    End Function
    ''' <summary>
    ''' Loads the file, detaches every NodeName child found under PROPOSAL_DETAILS/ParentNode, and
    ''' saves the file even if the removal step threw.
    ''' </summary>
    Public Sub RemoveNode(ByVal XMLFilePath As String, ByVal ParentNode As String, ByVal NodeName As String)
        Dim xmlDoc As New System.Xml.XmlDocument
        Dim objNode As System.Xml.XmlNode
        xmlDoc.Load(XMLFilePath)
        Dim node As System.Xml.XmlNode
        Try
            objNode = xmlDoc.SelectSingleNode("/INWARDINFO/PROPOSAL_DETAILS/" & ParentNode & "/" & NodeName)
            Dim nodeList As System.Xml.XmlNodeList = xmlDoc.SelectNodes("/INWARDINFO/PROPOSAL_DETAILS/" & ParentNode & "/" & NodeName)
            ' The matches are walked from last to first, and only those whose name equals NodeName
            ' are detached.
            For iIdx As Integer = nodeList.Count - 1 To 0 Step -1
                node = nodeList.Item(iIdx)
                If node.Name = NodeName Then
                    node.ParentNode.RemoveChild(node)
                End If
            Next
        Catch ex As Exception

        End Try
        xmlDoc.Save(XMLFilePath)

    End Sub
End Class
