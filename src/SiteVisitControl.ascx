<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="SiteVisitControl.ascx.vb" Inherits="BPAMS.Common.SiteVisitControl" %>
<script type="text/javascript">
function doupdate() { window['<%= RadAjaxManager1.ClientID %>'].AjaxRequest('SiteVisitChecklist'); }
</script>
<FarPoint:FpSpread ID="fpSiteVisitChecklist" runat="server">
<Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="6" /></Sheets>
</FarPoint:FpSpread>
<radA:RadAjaxManager ID="RadAjaxManager1" runat="server" />
