Imports System.Web
Imports System.Web.UI
Imports RALNETEC.DataAccess

Namespace seConfigBPAMS.Web
    ''' <summary>What every page does first.</summary>
    Public Class Config
        ''' <summary>
        ''' Sets the company header: the page's title becomes the organisation's name (the
        ''' session's organisation, else the site's), followed by " - sTitle" when one is given.
        ''' Checks no login.
        ''' </summary>
        Public Shared Sub IniPage(ByVal oPage As Page, Optional ByVal sTitle As String = "")
            If oPage Is Nothing OrElse oPage.Header Is Nothing Then Return
            Dim sOrgName As String = Convert.ToString(Config_Session.SessionValue(Config_Session.enConfigKeys.ORGFullNm))
            If sOrgName = "" Then
                Dim sShortName As String = Convert.ToString(Config_Session.SessionValue(Config_Session.enConfigKeys.OrgShortName))
                If sShortName = "" Then sShortName = Config_Session.GetConfigAPPValue("OrgShortName")
                Dim oName As Object = Db.Scalar("SELECT OrgNm FROM Organisation WHERE OrgShortNm = @p0", sShortName)
                sOrgName = If(oName Is Nothing OrElse IsDBNull(oName), sShortName, Convert.ToString(oName))
            End If
            oPage.Header.Title = If(String.IsNullOrEmpty(sTitle), sOrgName, sOrgName & " - " & sTitle)
        End Sub
    End Class
End Namespace
