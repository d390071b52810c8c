Partial Public Class SanctionDetails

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
    '''rdoDrawing control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rdoDrawing As Global.System.Web.UI.WebControls.RadioButton

    '''<summary>
    '''rdoAuthority control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rdoAuthority As Global.System.Web.UI.WebControls.RadioButton

    '''<summary>
    '''lblError control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblError As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''trReadyRecknorRate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents trReadyRecknorRate As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''txtReadyRecknorRate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtReadyRecknorRate As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtPLOTSUSE control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtPLOTSUSE As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtPLOTSUBUSE control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtPLOTSUBUSE As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtGROSSPLOTAREA control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtGROSSPLOTAREA As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtNETPLOTAREA control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtNETPLOTAREA As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtBALANCEPLOTAREA control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtBALANCEPLOTAREA As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtNETPLOTAREA_PLUS_ADDITION control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtNETPLOTAREA_PLUS_ADDITION As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtAVERAGE_PLOTWIDTH control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtAVERAGE_PLOTWIDTH As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtAVERAGE_PLOTDEPTH control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtAVERAGE_PLOTDEPTH As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtCONSUME_FSI control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtCONSUME_FSI As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtPERM_FSI control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtPERM_FSI As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtEXISTING_FSI control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtEXISTING_FSI As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtADDITIONALFSI control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtADDITIONALFSI As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtEXTRAFSI control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtEXTRAFSI As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtProposedFSI control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtProposedFSI As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtINETRNAL_ROADAREA control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtINETRNAL_ROADAREA As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtCLUBHOUSE_AREA control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtCLUBHOUSE_AREA As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtAMENITY_AREA control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtAMENITY_AREA As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtRESERVATION_AREA control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtRESERVATION_AREA As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtHARDSHIP_AREA control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtHARDSHIP_AREA As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtSUBSTRUCTURE_AREA control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtSUBSTRUCTURE_AREA As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtOPENSPACE_AREA control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtOPENSPACE_AREA As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtVSHAFTHARDSHIP_AREA control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtVSHAFTHARDSHIP_AREA As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtTOTAL_BASEMENTAREA control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtTOTAL_BASEMENTAREA As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtTOTAL_PARKINGAREA control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtTOTAL_PARKINGAREA As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtROADWIDENING_AREA control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtROADWIDENING_AREA As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtProposedBUA control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtProposedBUA As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtTOTALCOVERAGE control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtTOTALCOVERAGE As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtEXCESS_COVERAGE control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtEXCESS_COVERAGE As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtEXCESS_TENEMENT control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtEXCESS_TENEMENT As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtEXCESS_BALCONY control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtEXCESS_BALCONY As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtEXISTING_STRUCTUREAREA control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtEXISTING_STRUCTUREAREA As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtBASEMENTSTORE control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtBASEMENTSTORE As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtDPROAD_AREA control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtDPROAD_AREA As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtSLUM_TDRAREA control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtSLUM_TDRAREA As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtAMENITY_TDRAREA control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtAMENITY_TDRAREA As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtSURRENDERED_AREA control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtSURRENDERED_AREA As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtTEMPORARYCONSTAREA control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtTEMPORARYCONSTAREA As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtSUBSTRUCTURE_NO control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtSUBSTRUCTURE_NO As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtPODIUM control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtPODIUM As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtINDUNIT_NO control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtINDUNIT_NO As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''RadSplitter1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents RadSplitter1 As Global.Telerik.WebControls.RadSplitter

    '''<summary>
    '''navigationPane control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents navigationPane As Global.Telerik.WebControls.RadPane

    '''<summary>
    '''tvBuildingDetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tvBuildingDetails As Global.Telerik.WebControls.RadTreeView

    '''<summary>
    '''RadSplitbar1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents RadSplitbar1 As Global.Telerik.WebControls.RadSplitBar

    '''<summary>
    '''contentPane control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents contentPane As Global.Telerik.WebControls.RadPane

    '''<summary>
    '''RadSplitter2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents RadSplitter2 As Global.Telerik.WebControls.RadSplitter

    '''<summary>
    '''topPane control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents topPane As Global.Telerik.WebControls.RadPane

    '''<summary>
    '''lblFileNo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblFileNo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblDateSanction control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblDateSanction As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblUnits control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblUnits As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblBuildings control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblBuildings As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblBuildingUse control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblBuildingUse As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblAuthName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblAuthName As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lblSelectedNode control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblSelectedNode As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''RadSplitbar2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents RadSplitbar2 As Global.Telerik.WebControls.RadSplitBar

    '''<summary>
    '''bottomPane control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bottomPane As Global.Telerik.WebControls.RadPane

    '''<summary>
    '''lvFlatDetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lvFlatDetails As Global.System.Web.UI.WebControls.ListView

    '''<summary>
    '''lvBuildingUseDetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lvBuildingUseDetails As Global.System.Web.UI.WebControls.ListView

    '''<summary>
    '''lvBuildingDetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lvBuildingDetails As Global.System.Web.UI.WebControls.ListView

    '''<summary>
    '''lvFloorDetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lvFloorDetails As Global.System.Web.UI.WebControls.ListView

    '''<summary>
    '''hidBuildingId control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidBuildingId As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidBuildingUseId control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidBuildingUseId As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidFloorId control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidFloorId As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidPageName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidPageName As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hidChallanId control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidChallanId As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''RadAjaxManager1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents RadAjaxManager1 As Global.Telerik.WebControls.RadAjaxManager

    '''<summary>
    '''hfSelectedTab control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hfSelectedTab As Global.System.Web.UI.WebControls.HiddenField
End Class
