Imports System.IO
Imports System.Xml

Namespace seConfigBPAMS
    ''' <summary>Reads the organisation's config XML files in Config_Session.ORGConfigPhysicalPath()/&lt;organisation&gt;.</summary>
    Public Class XMLRead

        ''' <summary>The folder of the session's organisation (the site's when no one is logged in).</summary>
        Private Shared Function OrgFolder() As String
            Dim sOrg As String = Convert.ToString(Config_Session.SessionValue(Config_Session.enConfigKeys.OrgShortName))
            If sOrg = "" Then sOrg = Config_Session.GetConfigAPPValue("OrgShortName")
            Return Path.Combine(Config_Session.ORGConfigPhysicalPath(), sOrg)
        End Function

        Private Shared Function LoadFile(ByVal sFile As String) As XmlDocument
            Dim sPath As String = Path.Combine(OrgFolder(), sFile)
            If Not File.Exists(sPath) Then Return Nothing
            Dim oDoc As New XmlDocument With {.XmlResolver = Nothing}
            oDoc.Load(sPath)
            Return oDoc
        End Function

        ''' <summary>
        ''' A page's setting from XMLRead.xml: the text of
        ''' &lt;MasterCondition&gt;&lt;Page name="sPage"&gt;&lt;Condition option="iOption"&gt;,
        ''' the page name compared without case; "" when the file or the entry is missing.
        ''' </summary>
        Public Shared Function xmlreadMasterCondition(ByVal sPage As String, ByVal iOption As Integer) As String
            Dim oDoc As XmlDocument = LoadFile("XMLRead.xml")
            If oDoc Is Nothing Then Return ""
            For Each oPage As XmlElement In oDoc.SelectNodes("/MasterCondition/Page")
                If String.Equals(oPage.GetAttribute("name"), sPage, StringComparison.OrdinalIgnoreCase) Then
                    For Each oCondition As XmlElement In oPage.SelectNodes("Condition")
                        If Trim(oCondition.GetAttribute("option")) = CStr(iOption) Then Return oCondition.InnerText.Trim()
                    Next
                End If
            Next
            Return ""
        End Function

        ''' <summary>
        ''' The ShortName of an option in AddProposal.xml: the element whose dbname is sDbName and
        ''' whose ID is "&lt;list&gt;.&lt;sValue&gt;" (CaseType 2 matches ID "3.2"); "" when missing.
        ''' </summary>
        Public Shared Function xmlreadShortName(ByVal sDbName As String, ByVal sValue As String) As String
            Dim oDoc As XmlDocument = LoadFile("AddProposal.xml")
            If oDoc Is Nothing Then Return ""
            For Each oElement As XmlElement In oDoc.SelectNodes("//*[@dbname]")
                If oElement.GetAttribute("dbname") = sDbName Then
                    Dim sID As String = oElement.GetAttribute("ID")
                    If sID.Contains(".") AndAlso sID.Substring(sID.IndexOf("."c) + 1) = Trim(sValue) Then Return oElement.GetAttribute("ShortName")
                End If
            Next
            Return ""
        End Function
    End Class
End Namespace
