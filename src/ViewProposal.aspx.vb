' Backs a web page by declaring fields for the controls in its markup: a tab strip with its tabs
' and page view, inline frames, a toolbar, link buttons, hidden fields, TextBox fields and Telerik
' managers, plus a few private working values. ASP.NET assigns each control field to the markup
' control whose ID matches when it builds the page, so field names and types must stay in step
' with the markup. Hidden values travel with each postback, which lets client script and server
' code share state across requests.
Imports System.Data.SqlClient
Imports FarPoint.Web.Spread
Imports System.Web.HttpServerUtility


Partial Public Class ViewProposal
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Protected lets the class ASP.NET generates from the markup, which derives from this one,
    ''' assign the control to the field; WithEvents lets a method attach to the control's events
    ''' through a Handles clause.
    ''' </summary>
    Protected WithEvents frmView As Global.System.Web.UI.HtmlControls.HtmlForm
    Protected WithEvents header1 As Global.BPAMS.Common.header
    Protected WithEvents tdblack As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents lblerror As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblMsg As Global.System.Web.UI.WebControls.Label
    Protected WithEvents RdStrip1 As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents RadTabStrip1 As Global.Telerik.WebControls.RadTabStrip
    Protected WithEvents Tab3 As Global.Telerik.WebControls.Tab
    Protected WithEvents Tab2 As Global.Telerik.WebControls.Tab
    Protected WithEvents Tab4 As Global.Telerik.WebControls.Tab
    Protected WithEvents Tab7 As Global.Telerik.WebControls.Tab
    Protected WithEvents Tab8 As Global.Telerik.WebControls.Tab
    Protected WithEvents Tab9 As Global.Telerik.WebControls.Tab
    Protected WithEvents Tab10 As Global.Telerik.WebControls.Tab
    Protected WithEvents TabProposalFlow As Global.Telerik.WebControls.Tab
    Protected WithEvents Tab5 As Global.Telerik.WebControls.Tab
    Protected WithEvents tdblack1 As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents IfrmToolBarClient As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents seTbGeneral As Global.ralnetecControls.ralnetecControls.ToolBar
    Protected WithEvents IframeExtract As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents PageViewNoc As Global.Telerik.WebControls.PageView
    Protected WithEvents IframeNoc As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    ''' <summary>
    ''' HiddenField values are rendered into the form and posted back, so client script can set a
    ''' value that the server reads on the next request, and the server can pass values the other
    ''' way.
    ''' </summary>
    Protected WithEvents hidStructuralDwgShowHide As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidFileNotReceived As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidProposalDate As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidTodaydate As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidDate As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidCaseType As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidDocumentState As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidHideProposalFlowFpTab As Global.System.Web.UI.WebControls.HiddenField
    ''' <summary>
    ''' These hid-prefixed fields are TextBox controls, not HiddenField, so their value is read and
    ''' set through Text rather than Value.
    ''' </summary>
    Protected WithEvents hidDocAttachRowID As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents hidProposalID As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents hidFindDocIsMorO As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents DocAttachedxyz As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents hidPath As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents hidAttachedCnt As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents hidFileNo As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents Attached As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents btnConfirm As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents Save As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents btnSaveDwg As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents hidAllName As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents hidAllPath As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents hidAttachId As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidMsgID As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidDemandNotePath As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidDemandNoteFrxPath As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidRecieptPath As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidAttachmentNumber As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidSiteReportPath As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidOrgShortName As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidAtLeatOneManDocAttach As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidHearingDate As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidDesignationID As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidLoadDocumentValue As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidHideRadioYesNoDocumentCheck As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents HidTAbVal As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidAddDocPath As Global.System.Web.UI.WebControls.HiddenField
    ''' <summary>
    ''' The AJAX manager coordinates partial-page updates, and the window manager hosts popup
    ''' windows such as AddPopupRadWindow.
    ''' </summary>
    Protected WithEvents RadAjaxManager1 As Global.Telerik.WebControls.RadAjaxManager
    Protected WithEvents RadWindowManager1 As Global.Telerik.WebControls.RadWindowManager
    Protected WithEvents AddPopupRadWindow As Global.Telerik.WebControls.RadWindow
    Protected WithEvents Footer1 As Global.BPAMS.Common.footer

    ''' <summary>
    ''' Dim at class level makes these fields Private. A new page instance serves each request, so
    ''' they start at 0 or Nothing every time and keep a value across a postback only if it is
    ''' copied into view state, session or one of the hidden fields.
    ''' </summary>
    Dim iDocDeptType As Integer
    Dim DrawingState As String
    Dim iValue As Integer

    ''' <summary>
    ''' Like the fields above, FlowId is 0 until something assigns it during the current request.
    ''' </summary>
    Dim FlowId As Integer

    ''' <summary>
    ''' The constructor does no setup, and the control fields stay Nothing until ASP.NET builds the
    ''' control tree, so no control may be used from here.
    ''' </summary>
    Public Sub New()
    End Sub

End Class
