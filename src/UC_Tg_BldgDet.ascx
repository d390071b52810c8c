<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="UC_Tg_BldgDet.ascx.vb" Inherits="BPAMS.Common.UC_Tg_BldgDet" %>
<radA:RadAjaxManager ID="RadAjaxManager1" runat="server" />
<table width="100%">
<tr id="trHeader" runat="server"><td>Building Details</td></tr>
<tr><td><asp:Label ID="lblerror" runat="server" ForeColor="Red" /></td></tr>
<tr><td>No. of Buildings <asp:TextBox ID="txtNoofbuilding" runat="server" />
<input type="button" id="btnAdd" runat="server" value="Add" />
<asp:LinkButton ID="lnkAddB" runat="server" Text="Add Building" />
<asp:Button ID="btnSave" runat="server" Text="Save" />
<button id="btnSaveNew" runat="server" visible="false">Save</button>
<asp:LinkButton ID="lnkBtnDelet" runat="server" Text="Delete" /></td></tr>
</table>
<asp:HiddenField ID="hidProposalId" runat="server" />
<asp:HiddenField ID="hdnUseEnums" runat="server" />
<asp:HiddenField ID="hdnUseEnumKeys" runat="server" />
<asp:HiddenField ID="hdnTypeEnum" runat="server" />
<asp:HiddenField ID="hdnTypeEnumKeys" runat="server" />
<asp:HiddenField ID="hdnBuildStructureEnum" runat="server" />
<asp:HiddenField ID="hdnBuildStructureEnumKeys" runat="server" />
<asp:HiddenField ID="HidSetPopWidth" runat="server" />
<asp:HiddenField ID="hidProcessGridXML" runat="server" />
<asp:HiddenField ID="HidBuildStructure" runat="server" />
<asp:HiddenField ID="HidTypeStructure" runat="server" />
<asp:HiddenField ID="hidEditFlag" runat="server" />
<asp:HiddenField ID="hidIval" runat="server" />
<asp:HiddenField ID="hidSubUseFuncPath" runat="server" />
<asp:HiddenField ID="hdnBuildingId" runat="server" />
<asp:HiddenField ID="hdnBuildingName" runat="server" />
<asp:HiddenField ID="hidiHideSaveButton" runat="server" />
