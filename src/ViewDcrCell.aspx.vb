' A new instance of this page class is created for each request. Anything kept in instance fields
' is lost between postbacks unless it is stored elsewhere, such as in view state or the hidden
' fields below.
Partial Public Class ViewDcrCell
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' ASP.NET fills each Protected WithEvents field from the server control whose ID matches the
    ''' field name, so if a field and its control ID stop matching, the field stays Nothing at run
    ''' time. WithEvents lets methods subscribe to that control's events through a Handles clause.
    ''' </summary>
    Protected WithEvents frmViewDcrCell As Global.System.Web.UI.HtmlControls.HtmlForm
    Protected WithEvents Header1 As Global.BPAMS.Common.header
    Protected WithEvents Tr2 As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents row2 As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents seTB As Global.ralnetecControls.ralnetecControls.ToolBar
    Protected WithEvents idEdit As Global.ralnetecControls.ralnetecControls.ButtonItem
    Protected WithEvents idBack As Global.ralnetecControls.ralnetecControls.ButtonItem
    Protected WithEvents row1 As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents Tr1 As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents TrToolClient As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents IfrmToolBarClient As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents TrToolClient1 As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents lblerror As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblGreenMsg As Global.System.Web.UI.WebControls.Label
    Protected WithEvents IfBasic As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents tabHDRemarks As Global.System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents cellHDRemarks As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents lbldcr As Global.System.Web.UI.WebControls.Label
    Protected WithEvents tabDRemarks As Global.System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents lblDRemarks As Global.System.Web.UI.WebControls.Label
    Protected WithEvents fpDCRRemark As Global.FarPoint.Web.Spread.FpSpread
    Protected WithEvents tr5 As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents tabHRemarks As Global.System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents cellHRemarks As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents tabRemarks As Global.System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents tdError As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents lblRemarks As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' HiddenField values are rendered into the page and posted back by the browser, so whatever
    ''' they hold can be read and changed on the client before it returns to the server.
    ''' </summary>
    Protected WithEvents hidChkPrintFeesPath As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidDownloadPath As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidFolder As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidProposedProject As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidCaseType As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidTempno As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidOrgShortName As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidPersonSecurity As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidHowMany As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidColor As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidDocProcessID As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidPlotStatus As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidProposalType As Global.System.Web.UI.WebControls.HiddenField
    ''' <summary>
    ''' A LinkButton posts back through client-side script, so its server Click event is raised only
    ''' when scripting runs in the browser.
    ''' </summary>
    Protected WithEvents lnkRunAutoDCR As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents AjaxLP As Global.Telerik.WebControls.AjaxLoadingPanel
    Protected WithEvents Footer1 As Global.BPAMS.Common.footer
    Protected WithEvents frmAttachmentForDownload As Global.System.Web.UI.HtmlControls.HtmlGenericControl

#Region "Global"
    ''' <summary>
    ''' Class-level Dim fields are Private and start as False on every request, because the page
    ''' object is rebuilt each time rather than reused across postbacks.
    ''' </summary>
    Dim bFlag As Boolean
    Dim IsDbNew As Boolean
#End Region

    ''' <summary>
    ''' ASP.NET creates the page through a public parameterless constructor. This one does no work,
    ''' and the control fields are not yet assigned when it runs, so no control may be touched here.
    ''' </summary>
    Public Sub New()
    End Sub

End Class
