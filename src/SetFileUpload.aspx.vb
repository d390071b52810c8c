' Gives the code-behind of a web form a typed field for each server control in its markup, so the
' page's event code can read and set its labels, text boxes, table rows, buttons, spreadsheet
' grids and hidden fields by ID. The fields are Protected because ASP.NET compiles the markup into
' a class derived from this one. That derived class assigns each field to the control whose ID
' matches its name while it builds the control tree. This happens before Init, so code using these
' fields must run in the page lifecycle, not in the constructor.
Partial Public Class SetFileUpload
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' WithEvents lets methods of this class attach to a control's events with Handles clauses.
    ''' Renaming a field breaks that wiring and its match with the markup ID, so the markup must be
    ''' changed along with it.
    ''' </summary>
    Protected WithEvents Head1 As Global.System.Web.UI.HtmlControls.HtmlHead
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
    Protected WithEvents lblError As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Server-side table rows come through as HtmlTableRow. Setting Visible to False drops the
    ''' whole row from the rendered output, and the other row fields below work the same way.
    ''' </summary>
    Protected WithEvents rdbtnoption As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents Label1 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents RadioButtonList1 As Global.System.Web.UI.WebControls.RadioButtonList
    Protected WithEvents trFileNo As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents lblFileText As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txtFileno As Global.System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' An HtmlInputButton raises ServerClick on the server only when that event is hooked in markup
    ''' or code. Otherwise it is just a client-side button.
    ''' </summary>
    Protected WithEvents btnSearch As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents trFileLable As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents lblFileNo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblFile As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblOwnerName As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblArcType As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblArchitectName As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblCaseTypes As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblProposalDate As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblProposalStatus As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lblDrawingStatus As Global.System.Web.UI.WebControls.Label
    Protected WithEvents trUploadXml As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents btnUploadXML As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnDownloadXML As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents trUploadXml1 As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents truploadDrawing1 As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents Button2 As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents Button3 As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents truploadDrawing2 As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents trdevelopmentcerti As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents Button5 As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents Button6 As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents tr2 As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents trUploadXml2 As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents btnUploadFile As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents trUploadXml3 As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents trCContents As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents btnDownloadCXml As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnDownloadCDwg As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents tdCUploadPdf As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents btnUploadCPdf As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents bntGo As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents trRunDCR As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents btnRunDCR As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnScrutinyDone As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents lblAutodcrErr As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' HtmlGenericControl is the type ASP.NET uses for server elements that have no dedicated HTML
    ''' control class. Its Attributes collection can still be set from code before the page renders.
    ''' </summary>
    Protected WithEvents ifrmAttachment As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lblManditory As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' A FarPoint Spread grid control. It and fpOptionalDocuments are separate instances, each with
    ''' its own sheets and cells, so data placed in one does not appear in the other.
    ''' </summary>
    Protected WithEvents fpMandatoryDocuments As Global.FarPoint.Web.Spread.FpSpread
    Protected WithEvents lbloption As Global.System.Web.UI.WebControls.Label
    Protected WithEvents fpOptionalDocuments As Global.FarPoint.Web.Spread.FpSpread
    Protected WithEvents btnSave As Global.System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' HiddenField values are written into the form as hidden inputs and posted back, so they
    ''' survive between requests and can be changed by client script. They always arrive as strings,
    ''' so IDs must be parsed and an empty value handled before use.
    ''' </summary>
    Protected WithEvents hidProposalId As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidMessageID As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidDrawingState As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidCaseType As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidDesignationID As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidPersonId As Global.System.Web.UI.WebControls.HiddenField
    ''' <summary>
    ''' These two hidden fields lack the hid prefix that the others use. Their names must still
    ''' match the markup IDs for ASP.NET to assign them.
    ''' </summary>
    Protected WithEvents ApplicantId As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents isApplicant As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidDocAttachRowID As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidFindDocIsMorO As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidAutoDCRRun As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidPath As Global.System.Web.UI.WebControls.HiddenField
    ''' <summary>
    ''' A LinkButton posts back through generated client script and then raises Click on the server.
    ''' These buttons therefore act only when script runs in the browser.
    ''' </summary>
    Protected WithEvents lnkSave As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents EditPage As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents lnkbtnUpload As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents lnkbtnUploadPdf As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents lnkbtnUploadXML As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents lnkbtnDownloadXML As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents lnkbtnDownloadDrawing As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents lnkbtnDownloadCertificate As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents lnkbtnUploadDrawing As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents lnkbtnUploadCertificate As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents GetFileData As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents hidAllName As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidAllPath As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidAttachId As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidFileNo As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidFlowId As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidMode As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidDCRFileP As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidChecklist As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidFileExits As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidXMLFileExits As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidDrawingFileExits As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidCertificateFileExits As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidXMLFileName As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidDocFileExits As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidXMLFilePath As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidReportFileName As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidReportFilePath As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidDataBaseUsed As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidCertificateFileName As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidCertificateFilePath As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidProposalState As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidUploadPdfFileName As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents hidUploadPdfFilePath As Global.System.Web.UI.WebControls.HiddenField
    ''' <summary>
    ''' Telerik's RadAjaxManager turns chosen postbacks into partial updates. Its settings decide
    ''' which controls trigger an update and which are refreshed, so a control added to the page may
    ''' need an entry there to refresh without a full reload.
    ''' </summary>
    Protected WithEvents RadAjaxManager1 As Global.Telerik.WebControls.RadAjaxManager

    ''' <summary>
    ''' ASP.NET creates a new page instance for each request, so this field starts as Nothing on
    ''' every postback unless it is set again during that request. Values that must last between
    ''' posts are carried in hidden fields such as hidProposalId.
    ''' </summary>
    Dim PropId As String

    ''' <summary>
    ''' A public parameterless constructor that only runs the base Page constructor. The control
    ''' fields are still Nothing at this point because ASP.NET assigns them later, when it builds
    ''' the control tree.
    ''' </summary>
    Public Sub New()
    End Sub

End Class
