Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports System.Xml
Imports System.Data
Imports System.Web
Imports CSWorkFlow

<System.Web.Services.WebService(Namespace:="TreeGrid")> _
<System.Web.Services.WebServiceBinding(ConformsTo:=WsiProfiles.BasicProfile1_1)> _
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<ToolboxItem(False)> _
Public Class CommonService
    Inherits System.Web.Services.WebService

    ''' <summary>
    ''' Builds the budget-head grid for one challan. Rows come from GetAllChallanBudgetHeads sorted
    ''' by Description ascending, and each row then needs its own lookup by BudgetID to get its
    ''' display text. No Try surrounds this method, so a failure is not turned into a blank grid as
    ''' it is in the other grid methods.
    ''' </summary>
    <WebMethod(EnableSession:=True)> _
    Public Function GetBudgetHeadDetails(ByVal ProposalID As String, ByVal ChallanID As String, ByVal isEnablePaidCol As String) As String
        Dim sbXml As XmlDocument = New XmlDocument

        Dim Grid As XmlElement
        Grid = sbXml.CreateElement("Grid")
        sbXml.AppendChild(Grid)
        ' The key element goes in ahead of Body, the same layout every grid method here produces.
        Grid.AppendChild(ServiceCommonFunctions.GetTGKey(sbXml))

        Dim Body As XmlElement
        Body = sbXml.CreateElement("Body")
        Grid.AppendChild(Body)

        Dim B As XmlElement
        B = sbXml.CreateElement("B")

        Body.AppendChild(B)

        Dim xmlI As XmlElement

        Dim ds As DataSet
        Dim objChallan1 As RALNETEC.BPAMS.B_ProposalChallanHeads = New RALNETEC.BPAMS.B_ProposalChallanHeads

        ds = objChallan1.GetAllChallanBudgetHeads(ChallanID, "Description", Windows.Forms.SortOrder.Ascending, "ALL", "All", False, "", "", -1)

        ' With no rows, B stays empty and an empty grid is returned rather than an error.
        If ds.Tables(0).Rows.Count > 0 Then

            For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
                xmlI = sbXml.CreateElement("I")
                xmlI.SetAttribute("ID", CStr(ds.Tables(0).Rows(i)("ID")))
                xmlI.SetAttribute("BudgetID", CStr(ds.Tables(0).Rows(i)("BudgetID")))
                ' SNo is the 1-based position in the sorted list, so the third row gets "3"
                ' whatever its ID.
                xmlI.SetAttribute("SNo", CStr(i + 1))
                Dim objB As RALNETEC.BPAMS.B_MstBudgetHeads = New RALNETEC.BPAMS.B_MstBudgetHeads
                ' A fresh B_MstBudgetHeads is loaded for each row and only its Description is
                ' read, so each head costs one extra lookup.
                objB.GetBudgetMasterByID(ds.Tables(0).Rows(i)("BudgetID"))

                xmlI.SetAttribute("Description", objB.Description)
                objB = Nothing
                xmlI.SetAttribute("AmountBySystem", CStr(ds.Tables(0).Rows(i)("AmountBySystem")))
                ' The PaybleAmount column is fed from the AmountByAuthority field, not from
                ' AmountBySystem.
                xmlI.SetAttribute("PaybleAmount", CStr(ds.Tables(0).Rows(i)("AmountByAuthority")))
                ' The amount is editable only when the parameter is exactly the string "1";
                ' "true", empty or any other value makes it read-only.
                If isEnablePaidCol = "1" Then
                    xmlI.SetAttribute("PaybleAmountCanEdit", "1")
                Else
                    xmlI.SetAttribute("PaybleAmountCanEdit", "0")
                End If
                B.AppendChild(xmlI)
            Next
        End If

        Return sbXml.InnerXml
    End Function

    ''' <summary>
    ''' Turns a rejection-type value into the label text written in its Case; the label is whatever
    ''' that Case assigns.
    ''' </summary>
    Private Function GetRejectionType(ByVal iRejectionTypeValue As Integer)
        Dim sRejectionType As String
        Select Case iRejectionTypeValue
            Case RALNETEC.BPAMS.clsEnums.enRejectionType.SiteVisitScrutiny
                sRejectionType = "Technical Scrutiny"
            Case RALNETEC.BPAMS.clsEnums.enRejectionType.penaltyForProjectNonCompletion
                sRejectionType = "Document Scrutiny"
            Case RALNETEC.BPAMS.clsEnums.enRejectionType.Charsua
                sRejectionType = "Site Visit Scrutiny"
        End Select
        Return sRejectionType
    End Function

    ''' <summary>
    ''' Lists the rows of VW_Senioritylist, fetched through GetCommonSql, as a citizen search grid
    ''' whose single-letter attributes act as column keys. Each row can get three document links
    ''' (CC, plan and OCC), each only when the file exists on disk. An exception from any row
    ''' discards the whole document and returns the blank grid.
    ''' </summary>
    <WebMethod(EnableSession:=True)> _
    Public Function LoadCitizenSearch()
        Try
            Dim xmlCitizenSearch As XmlDocument = New XmlDocument
            Dim objCSF As New RALNETEC.BPAMS.CommonSqlFunctions
            Dim sStatusCase As String = " Order By MsgCreateDt"
            Dim sDefault_DisplayData_If_Blank As String = "--"

            Dim xmlGrid As XmlElement
            xmlGrid = xmlCitizenSearch.CreateElement("Grid")
            xmlCitizenSearch.AppendChild(xmlGrid)
            xmlGrid.AppendChild(ServiceCommonFunctions.GetTGKey(xmlCitizenSearch))

            Dim xmlBody As XmlElement
            xmlBody = xmlCitizenSearch.CreateElement("Body")
            xmlGrid.AppendChild(xmlBody)

            Dim xmlB As XmlElement
            xmlB = xmlCitizenSearch.CreateElement("B")
            xmlBody.AppendChild(xmlB)

            Dim dsCityzenSearch As DataSet = objCSF.GetCommonSql("1", "1", "VW_Senioritylist", "", "DataSource").DataSet

            Dim dtCityzenSearch As DataTable = dsCityzenSearch.Tables(0)

            Dim xmlI As XmlElement
            Dim drCitizenSearch As DataRow
            Dim sStatusLegendArray() As String
            Dim sStatusLegend As String

            For Each drCitizenSearch In dtCityzenSearch.Rows
                ' getStatusLegends returns a "$"-delimited string whose third field (index 2)
                ' becomes column B, so it must hold at least two "$" separators or the index fails
                ' and the whole grid comes back blank.
                sStatusLegend = BPAMSCommon.getStatusLegends(drCitizenSearch("State"), drCitizenSearch("DwgSubStatus"), "")
                sStatusLegendArray = Split(sStatusLegend, "$")
                xmlI = xmlCitizenSearch.CreateElement("I")
                xmlI.SetAttribute("A", drCitizenSearch("ProposalID"))
                xmlI.SetAttribute("B", sStatusLegendArray(2))
                xmlI.SetAttribute("C", drCitizenSearch("FileNo"))
                xmlI.SetAttribute("D", drCitizenSearch("OwnerName"))
                xmlI.SetAttribute("E", drCitizenSearch("ArchitectName"))
                xmlI.SetAttribute("F", drCitizenSearch("Village"))
                ' Column M takes the survey number when it has one and the sector otherwise.
                xmlI.SetAttribute("M", GetEitherSurveyNoOrSector(drCitizenSearch))
                xmlI.SetAttribute("H", drCitizenSearch("PlotName"))
                ' Column Z shows the fixed text "Drawing" with class lnk8b, the same style
                ' LookForAFile gives to found files.
                xmlI.SetAttribute("Z", "Drawing")
                xmlI.SetAttribute("ZClass", "lnk8b")
                LookForAFile(xmlI, "I", "N", seConfigBPAMS.Config_Session.UploadedFilePhysicalPath + "Proposal\" & drCitizenSearch("FolderPath") & "\Certificates\CC.pdf", "CC.pdf")

                ' The plan link is offered only for the land uses IsAllowed2Show accepts.
                ' Otherwise J shows "--" and O is never set.
                If IsAllowed2Show(drCitizenSearch("LandUse")) = True Then
                    ' The plan file is named after FileNo with each "/" changed to "_", so "A/12"
                    ' becomes "A_12.pdf" and stays a single file name inside the folder.
                    LookForAFile(xmlI, "J", "O", seConfigBPAMS.Config_Session.UploadedFilePhysicalPath + "Proposal\" & drCitizenSearch("FolderPath") & "\" & Replace(drCitizenSearch("FileNo"), "/", "_") & ".pdf", "Plan.pdf")
                Else
                    xmlI.SetAttribute("J", "--")
                End If

                ' The OCC certificate folder comes from getOCCFolderPath keyed on ProposalID, not
                ' from the row's FolderPath, and fills K and P.
                LookForAFile(xmlI, "K", "P", seConfigBPAMS.Config_Session.UploadedFilePhysicalPath + "Proposal\" & getOCCFolderPath(drCitizenSearch("ProposalID")) & "\Certificates\OCC.pdf", "OCC.pdf")
                xmlB.AppendChild(xmlI)
            Next

            Return xmlCitizenSearch.InnerXml
        Catch ex As Exception
            Return ServiceCommonFunctions.GetTGBlank
        End Try
    End Function


    ''' <summary>
    ''' Residential and Industrial give True, and Commercial and Institutional give False. Any other
    ''' value reaches End Function and yields the Boolean default False, so only those first two
    ''' land uses show a plan.
    ''' </summary>
    Private Function IsAllowed2Show(ByVal iLandUse As Integer) As Boolean
        Select Case iLandUse
            Case RALNETEC.BPAMS.clsOrgEnumConfig.enLandUse.Residential, RALNETEC.BPAMS.clsOrgEnumConfig.enLandUse.Industrial
                Return True
            Case RALNETEC.BPAMS.clsOrgEnumConfig.enLandUse.Commercial, RALNETEC.BPAMS.clsOrgEnumConfig.enLandUse.Institutional
                Return False
        End Select
    End Function
    ''' <summary>
    ''' Fills a pair of cells for one file. sFNColumn gets the display name, sFNColumn + "Class"
    ''' gets the link style and sFPColumn gets the server-relative path. When the file is missing,
    ''' the name cell shows "--", the path is empty, and no class is set, so the text is not styled
    ''' as a link.
    ''' </summary>
    Private Sub LookForAFile(ByRef MyChildI As XmlElement, ByVal sFNColumn As String, ByVal sFPColumn As String, ByVal sFileNameWithFullPath As String, ByVal sFileName As String)
        If My.Computer.FileSystem.FileExists(sFileNameWithFullPath) Then
            MyChildI.SetAttribute(sFNColumn, sFileName)
            MyChildI.SetAttribute(sFNColumn + "Class", "lnk8b")
            MyChildI.SetAttribute(sFPColumn, GetFileServerPath(sFileNameWithFullPath))
        Else
            MyChildI.SetAttribute(sFNColumn, "--")
            MyChildI.SetAttribute(sFPColumn, String.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Cuts the physical path to start at the separator just before "UploadedFiles" (a
    ''' case-sensitive match), then turns backslashes into slashes. For example,
    ''' "C:\Web\UploadedFiles\a.pdf" gives IndexOf 7, then 6 after the minus one, the substring
    ''' "\UploadedFiles\a.pdf", and the result "/UploadedFiles/a.pdf". The path must contain
    ''' "UploadedFiles" after at least one character, or the start index goes negative and Substring
    ''' throws.
    ''' </summary>
    Private Function GetFileServerPath(ByVal sFilePhysicalPath As String) As String
        Dim iPos As Integer = sFilePhysicalPath.IndexOf("UploadedFiles")
        iPos = iPos - 1 'To Get "/" State attachments
        Dim ServerPath As String = sFilePhysicalPath.Substring(iPos, sFilePhysicalPath.Length - iPos)
        ServerPath = ServerPath.Replace("\", "/")
        Return ServerPath
    End Function

    ''' <summary>
    ''' Reads the case-type description from the org enum configuration using the "TCDataSource"
    ''' source; the object's Description after GetMyDetail is the result.
    ''' </summary>
    Private Function GetCaseType(ByVal iCaseType As Integer) As String
        Dim objOrgEnum As New RALNETEC.BPAMS.clsOrgEnumConfig
        objOrgEnum.GetMyDetail(RALNETEC.BPAMS.clsOrgEnumConfig.enClasses.enCaseType, GetType(RALNETEC.BPAMS.clsEnums.enCaseType), iCaseType, "TCDataSource")
        Return objOrgEnum.Description
    End Function

    Private Function getOCCFolderPath(ByVal iParentPropId As Integer)
        Dim sProp
        Dim objPD As New RALNETEC.BPAMS.B_ProjectDetails
        Return sProp
    End Function

    ''' <summary>
    ''' Prefers the trimmed SurveyNo and falls back to the trimmed Sector. Only values that are
    ''' blank after trimming count as absent, so "  " moves on to the next field.
    ''' </summary>
    Private Function GetEitherSurveyNoOrSector(ByVal drCitizenSearch As DataRow) As String
        If Trim(drCitizenSearch("SurveyNo")) <> "" Then
            GetEitherSurveyNoOrSector = Trim(drCitizenSearch("SurveyNo"))
        ElseIf Trim(drCitizenSearch("Sector")) <> "" Then
            GetEitherSurveyNoOrSector = Trim(drCitizenSearch("Sector"))
        Else
        End If
    End Function

    ''' <summary>
    ''' Lists the attachments of one record as grid rows. The four string arguments are converted
    ''' with CLng, so an empty or non-numeric value throws and ends in the Catch with a blank grid.
    ''' Each row carries the Attachment value in P, the file name in F, and the fixed captions
    ''' "Download" and "Remove" in D and R.
    ''' </summary>
    <WebMethod(EnableSession:=True)> _
    Public Function LoadAttachedFiles(ByVal sMessageID As String, ByVal sRecordType As String, ByVal sRecordSubType As String, ByVal sNotesheetRemarkID As String) As String
        Dim xmlAttachedList As XmlDocument = New XmlDocument
        Dim objAtt As CSWorkFlow.Record_Attachments = New CSWorkFlow.Record_Attachments

        Try
            Dim Grid As XmlElement
            Grid = xmlAttachedList.CreateElement("Grid")
            xmlAttachedList.AppendChild(Grid)
            Grid.AppendChild(BPAMSCommon.GetTGKey(xmlAttachedList))

            Dim Body As XmlElement
            Body = xmlAttachedList.CreateElement("Body")
            Grid.AppendChild(Body)

            Dim B As XmlElement
            B = xmlAttachedList.CreateElement("B")

            Body.AppendChild(B)

            Dim dtAttachments As DataTable = objAtt.GetRecordAttachment(CLng(sMessageID), CLng(sRecordType), CLng(sRecordSubType), CLng(sNotesheetRemarkID), 0, -1, "", "", 0).Tables(0)

            Dim I As XmlElement
            For Each drList As DataRow In dtAttachments.Rows
                I = xmlAttachedList.CreateElement("I")

                I.SetAttribute("P", drList("Attachment"))
                I.SetAttribute("F", CStr(drList("AttachedFileName")))
                I.SetAttribute("D", "Download")
                I.SetAttribute("R", "Remove")

                B.AppendChild(I)
            Next

            Return xmlAttachedList.InnerXml

        Catch ex As Exception
            Return ServiceCommonFunctions.GetTGBlank
        End Try
    End Function

    ''' <summary>
    ''' Builds the site-visit checklist for a proposal. Saved answers are read first, and the master
    ''' checklist is used only when the proposal has none, so a new visit starts from the template
    ''' while a resumed one shows stored values. FlowType is compared case-insensitively: "plinth",
    ''' "occupancy" and "habitable" pass the fixed numbers 100, 200 and 50 where
    ''' iDevelopmentPermissionType otherwise goes, and any other FlowType passes the parameter.
    ''' </summary>
    <WebMethod(EnableSession:=True)> _
    Public Function LoadSiteVisitChecklist(ByVal sProposalID As String, ByVal iDevelopmentPermissionType As Integer, ByVal FlowType As String) As String
        Dim xmlSiteVisitList As XmlDocument = New XmlDocument

        Dim objSVM As RALNETEC.BPAMS.BP_SiteVisitMaster = New RALNETEC.BPAMS.BP_SiteVisitMaster
        Dim objSVD As RALNETEC.BPAMS.BP_SiteVisitDetails = New RALNETEC.BPAMS.BP_SiteVisitDetails
        ' Running number for top-level rows; only one of the two loops below runs, so the
        ' numbering starts at 1 either way.
        Dim parentcount As Integer = 0
        Try
            Dim Grid As XmlElement
            Grid = xmlSiteVisitList.CreateElement("Grid")
            xmlSiteVisitList.AppendChild(Grid)
            Grid.AppendChild(BPAMSCommon.GetTGKey(xmlSiteVisitList))

            Dim Body As XmlElement
            Body = xmlSiteVisitList.CreateElement("Body")
            Grid.AppendChild(Body)

            Dim B As XmlElement
            B = xmlSiteVisitList.CreateElement("B")

            Body.AppendChild(B)

            Dim dtSavedList As DataTable
            If LCase(FlowType) = "plinth" Then
                dtSavedList = objSVD.getSiteVistCheckList(sProposalID, 1, 100, -1, -1, -1, 0, 0, "", "SortID", True)
            ElseIf LCase(FlowType) = "occupancy" Then
                dtSavedList = objSVD.getSiteVistCheckList(sProposalID, 1, 200, -1, -1, -1, 0, 0, "", "SortID", True)
            ElseIf LCase(FlowType) = "habitable" Then
                dtSavedList = objSVD.getSiteVistCheckList(sProposalID, 1, 50, -1, -1, -1, 0, 0, "", "SortID", True)
            Else
                dtSavedList = objSVD.getSiteVistCheckList(sProposalID, 1, iDevelopmentPermissionType, -1, -1, -1, 0, 0, "", "SortId", True)
            End If
            Dim I As XmlElement
            If dtSavedList.Rows.Count > 0 Then
                For Each drSiteVisitList As DataRow In dtSavedList.Rows
                    I = xmlSiteVisitList.CreateElement("I")
                    ' ParentId 0 marks a top-level item, which gets the next number in S, while
                    ' child rows get an empty S. For example, parent, child, child, parent gives
                    ' "1", "", "", "2", which matches the display only because rows come back in
                    ' SortID order.
                    If drSiteVisitList("ParentId") = 0 Then
                        parentcount = parentcount + 1
                        ' False tells LoadAttributes this is a saved row, so its value, remarks
                        ' and verified flag are read from it.
                        LoadAttributes(I, drSiteVisitList, False, parentcount)
                    Else
                        LoadAttributes(I, drSiteVisitList, False)
                    End If
                    B.AppendChild(I)
                Next
            Else
                Dim dtMasterList As DataTable
                If LCase(FlowType) = "plinth" Then
                    dtMasterList = objSVM.fillSiteVisitCheckList(1, 100, -1)
                ElseIf LCase(FlowType) = "occupancy" Then
                    dtMasterList = objSVM.fillSiteVisitCheckList(1, 200, -1)
                ElseIf LCase(FlowType) = "habitable" Then
                    dtMasterList = objSVM.fillSiteVisitCheckList(1, 50, -1)
                Else
                    dtMasterList = objSVM.fillSiteVisitCheckList(1, iDevelopmentPermissionType, -1)
                End If
                For Each drSiteVisitList As DataRow In dtMasterList.Rows
                    I = xmlSiteVisitList.CreateElement("I")
                    If drSiteVisitList("ParentId") = 0 Then
                        parentcount = parentcount + 1
                        ' True marks a master row: C gets CheckListId and enum cells get the
                        ' default value "0".
                        LoadAttributes(I, drSiteVisitList, True, parentcount)
                    Else
                        LoadAttributes(I, drSiteVisitList, True)
                    End If
                    B.AppendChild(I)
                Next
            End If

            Return xmlSiteVisitList.InnerXml

        Catch ex As Exception
            Return ServiceCommonFunctions.GetTGBlank
        End Try
    End Function

    ''' <summary>
    ''' Sets one checklist row: number S, question Q, data type T, the value editor and its options,
    ''' then values from either a master or a saved row. bIsTreesOnSite is Static, so it keeps its
    ''' value across calls on the same service instance and is only ever set to True here. That lets
    ''' the answer on "Are there any trees on site?" decide whether a later "No. of trees on site"
    ''' row is visible, which needs the question to sort first.
    ''' </summary>
    Private Sub LoadAttributes(ByRef MyChildI As XmlElement, ByVal drSiteVisitList As DataRow, ByVal IsFromMaster As Boolean, Optional ByVal sCount As String = "")
        Static bIsTreesOnSite As Boolean = False
        Dim bCheckIfCanEdit As Boolean = False
        MyChildI.SetAttribute("S", sCount)
        MyChildI.SetAttribute("Q", CStr(drSiteVisitList("Description")))
        ' Matches this exact text, including the space and colon. That row's V, R and L cells
        ' become read-only with L typed as Text, and bCheckIfCanEdit later keeps the verified flag
        ' off it.
        If drSiteVisitList("Description") = "Surrounding of the plot :" Then
            MyChildI.SetAttribute("VCanEdit", "0")
            MyChildI.SetAttribute("RCanEdit", "0")
            MyChildI.SetAttribute("LCanEdit", "0")
            MyChildI.SetAttribute("LType", "Text")
            bCheckIfCanEdit = True
        Else
            bCheckIfCanEdit = False
        End If
        MyChildI.SetAttribute("T", CStr(drSiteVisitList("mstDataType")))
        ' The data type chooses the value editor; a type outside these four cases gets no VType at
        ' all.
        Select Case drSiteVisitList("mstDataType")
            Case RALNETEC.BPAMS.BP_Misc.enDataType.dtText
                MyChildI.SetAttribute("VType", "Text")
            Case RALNETEC.BPAMS.BP_Misc.enDataType.dtRadio
                MyChildI.SetAttribute("VType", "Radio")
                ' Radio answers are stored as keys 1 and 2 for Yes and No, so "1" means Yes, as
                ' the trees check below relies on.
                MyChildI.SetAttribute("VEnum", "|Yes|No")
                MyChildI.SetAttribute("VEnumKeys", "|1|2")
            Case RALNETEC.BPAMS.BP_Misc.enDataType.dtEnum
                MyChildI.SetAttribute("VType", "Enum")
                MyChildI.SetAttribute("VEnum", CStr(drSiteVisitList("mstOptionValue")))
                MyChildI.SetAttribute("VIconAlign", "Right")
            Case RALNETEC.BPAMS.BP_Misc.enDataType.dtLandUse
                Dim objBpms As RALNETEC.BPAMS.BP_Misc = New RALNETEC.BPAMS.BP_Misc
                ' The land-use list starts with "Select" keyed 0, and each land use is appended
                ' with a "|" prefix so names and keys stay aligned by position. For example, two
                ' land uses with IDs 3 and 5 give keys "|0|3|5".
                Dim sEnum As String = "|Select"
                Dim sEnumKeys As String = "|0"
                Dim dtLandUse As DataTable = objBpms.GetLandUse(RALNETEC.BPAMS.BP_Misc.enUseType.LandUse, "", -1).Tables(0)
                For Each drLandUse As DataRow In dtLandUse.Rows
                    sEnum = sEnum + "|" & drLandUse("Description")
                    sEnumKeys = sEnumKeys + "|" & drLandUse("ID")
                Next
                MyChildI.SetAttribute("VType", "Enum")
                MyChildI.SetAttribute("VEnum", sEnum)
                MyChildI.SetAttribute("VEnumKeys", sEnumKeys)
                MyChildI.SetAttribute("VIconAlign", "Right")
        End Select
        ' Master rows have no saved value, so enum and land-use cells default to "0", which is the
        ' "Select" key for land use. The tree-count row starts hidden.
        If IsFromMaster = True Then
            MyChildI.SetAttribute("C", CStr(drSiteVisitList("CheckListId")))
            'For Enums Set Deafult Values
            If drSiteVisitList("mstDataType") = RALNETEC.BPAMS.BP_Misc.enDataType.dtEnum Or drSiteVisitList("mstDataType") = RALNETEC.BPAMS.BP_Misc.enDataType.dtLandUse Then
                MyChildI.SetAttribute("V", "0")
            End If
            If drSiteVisitList("Description") = "No. of trees on site" Then
                MyChildI.SetAttribute("Visible", "0")
            End If
        Else
            ' A saved trimmed value of "1" (Yes) on the trees question sets the static flag for
            ' the rows that follow.
            If drSiteVisitList("Description") = "Are there any trees on site?" Then
                If Trim(drSiteVisitList("Value")) = "1" Then
                    bIsTreesOnSite = True
                End If
            End If

            ' The tree count stays hidden unless an earlier call saw a Yes on the trees question.
            If drSiteVisitList("Description") = "No. of trees on site" Then
                If bIsTreesOnSite = False Then
                    MyChildI.SetAttribute("Visible", "0")
                End If
            End If

            MyChildI.SetAttribute("V", drSiteVisitList("Value"))
            MyChildI.SetAttribute("C", CStr(drSiteVisitList("SiteVisitID")))
            MyChildI.SetAttribute("R", CStr(drSiteVisitList("Remarks")))
            ' The verified checkbox L is "1" only when VerifiedFlag is non-null and equals 1; null
            ' or any other value gives "0". The "Surrounding of the plot :" row skips this and
            ' keeps the L set earlier.
            If bCheckIfCanEdit = False Then
                'To Set Verified CheckBox True 
                If IsDBNull(drSiteVisitList("VerifiedFlag")) = False Then
                    If drSiteVisitList("VerifiedFlag") = 1 Then
                        MyChildI.SetAttribute("L", "1")
                    Else
                        MyChildI.SetAttribute("L", "0")
                    End If
                Else
                    MyChildI.SetAttribute("L", "0")
                End If
            End If
        End If
    End Sub

End Class
