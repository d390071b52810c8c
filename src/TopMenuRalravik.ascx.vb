' Builds the top navigation menu in code on the first request. It adds a Services entry linking to
' the Scrutiny and Conversion pages, then an Opportunity entry with three sub-items. Page links
' are formed from Config_Session.UploadedFilePAth() plus a /helpers/ path.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Telerik.WebControls
Imports seConfigBPAMS
Partial Public Class TopMenuRalravik
    Inherits System.Web.UI.UserControl
#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Building only on the first request keeps postbacks from adding the same entries a second
        ' time.
        If Not IsPostBack Then

            Dim menuItem2 As RadMenuItem

            ' add Services
            menuItem2 = New RadMenuItem
            menuItem2.Text = "Services"
            RadMenu1.Items.Add(menuItem2)

            ' add Services Items
            Dim menuTimeSheetItem1 As RadMenuItem
            menuTimeSheetItem1 = New RadMenuItem
            menuTimeSheetItem1.Text = "Scrutiny"
            ' Both links are rooted at the configured UploadedFilePAth value, so the two pages
            ' must sit in its helpers folder.
            menuTimeSheetItem1.NavigateUrl = Config_Session.UploadedFilePAth() & "/helpers/Scrutiny.aspx"
            menuItem2.Items.Add(menuTimeSheetItem1)

            Dim menuTimeSheetItem2 As RadMenuItem
            menuTimeSheetItem2 = New RadMenuItem
            menuTimeSheetItem2.Text = "Conversion"
            menuTimeSheetItem2.NavigateUrl = Config_Session.UploadedFilePAth() & "/helpers/Conversion.aspx"
            menuItem2.Items.Add(menuTimeSheetItem2)

            Dim menuTimeSheet As RadMenuItem
            menuTimeSheet = New RadMenuItem
            ' The Opportunity sub-items get no NavigateUrl, so they show as plain entries with no
            ' link of their own.
            menuTimeSheet.Text = "Opportunity"

            Dim menuSub1 As RadMenuItem
            menuSub1 = New RadMenuItem
            menuSub1.Text = "Opening @ RALNETEC"
            menuTimeSheet.Items.Add(menuSub1)


            Dim menuSub2 As RadMenuItem
            menuSub2 = New RadMenuItem
            menuSub2.Text = "Become Partner"
            menuTimeSheet.Items.Add(menuSub2)


            Dim menuSub3 As RadMenuItem
            menuSub3 = New RadMenuItem
            menuSub3.Text = "Services"
            menuTimeSheet.Items.Add(menuSub3)
            ' Opportunity is added after Services, so it appears second on the menu.
            RadMenu1.Items.Add(menuTimeSheet)
        End If
    End Sub

End Class
