<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="SiteVisitControl.ascx.vb" Inherits="BPAMS.Common.SiteVisitControl" %>
<script type="text/javascript">
function doupdate() { window['<%= RadAjaxManager1.ClientID %>'].AjaxRequest('SiteVisitChecklist'); }
</script>
<FarPoint:FpSpread ID="fpSiteVisitChecklist" runat="server">
<Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="6" DesignString="&lt;Sheet&gt;&lt;Data&gt;&lt;ColumnHeader class='FarPoint.Web.Spread.Model.DefaultSheetDataModel' rows='1' columns='6'&gt;&lt;Cells&gt;
&lt;Cell row='0' column='0'&gt;&lt;Data type='System.String'&gt;&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='1'&gt;&lt;Data type='System.String'&gt;Checklist Item&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='2'&gt;&lt;Data type='System.String'&gt;Status&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='3'&gt;&lt;Data type='System.String'&gt;Remarks&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='4'&gt;&lt;Data type='System.String'&gt;Parent ID&lt;/Data&gt;&lt;/Cell&gt;
&lt;Cell row='0' column='5'&gt;&lt;Data type='System.String'&gt;Data Type&lt;/Data&gt;&lt;/Cell&gt;
&lt;/Cells&gt;&lt;/ColumnHeader&gt;&lt;/Data&gt;&lt;/Sheet&gt;" /></Sheets>
</FarPoint:FpSpread>
<radA:RadAjaxManager ID="RadAjaxManager1" runat="server" />
