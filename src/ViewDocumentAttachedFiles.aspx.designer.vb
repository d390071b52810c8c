Option Strict On
Option Explicit On

Partial Public Class ViewDocumentAttachedFiles

    '''<summary>
    '''Head1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Head1 As Global.System.Web.UI.HtmlControls.HtmlHead

    '''<summary>
    '''form1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    '''<summary>
    '''Header1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Header1 As Global.BPAMS.Common.header

    '''<summary>
    '''lblSiteVisit control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblSiteVisit As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''frmValue control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents frmValue As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''hidPropopsalID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidPropopsalID As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidReferenceId control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidReferenceId As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidisDoc control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidisDoc As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidDepartmentID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidDepartmentID As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidCaseType control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidCaseType As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidUplaodPath control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidUplaodPath As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidRecType control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidRecType As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidRecSubType control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidRecSubType As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidMandatoryDocuments control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidMandatoryDocuments As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidSessValueChk control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidSessValueChk As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidIsNOCDocRequired control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidIsNOCDocRequired As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidIsAffidDocRequired control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidIsAffidDocRequired As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidDefaultDocProcessId control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidDefaultDocProcessId As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidObjectionType control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidObjectionType As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidVersionId control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidVersionId As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidConditionID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidConditionID As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidCategoryTypeID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidCategoryTypeID As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidIsAdditionalDocRequired control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidIsAdditionalDocRequired As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidHeaderName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidHeaderName As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''Footer1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Footer1 As Global.BPAMS.Common.footer
End Class
