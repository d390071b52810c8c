<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="Attachments.ascx.vb" Inherits="BPAMS.Common.Attachments" %>
<script type="text/javascript">
function clkDownload() { __doPostBack('<%= lnkDownload.UniqueID %>', ''); }
</script>
<FarPoint:FpSpread ID="fpAttachment" runat="server"><Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="9" /></Sheets></FarPoint:FpSpread>
<asp:LinkButton ID="lnkDownload" runat="server" OnClick="lnkDownload_Click" Style="display:none" />
