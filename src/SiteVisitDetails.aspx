<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="SiteVisitDetails.aspx.vb" Inherits="BPAMS.Common.SiteVisitDetails" %>
<html>
<head runat="server"><title>Site Visit Details</title>
<script type="text/javascript" src="/TreeGrid/GridE.js"></script>
<script type="text/javascript">
function xmlEsc(s) { return String(s == null ? '' : s).replace(/&/g, '&amp;').replace(/</g, '&lt;').replace(/>/g, '&gt;').replace(/"/g, '&quot;'); }
function clkSave() {
    var g = window.Grids && window.Grids[0], s = '<Grid><Body><B>';
    if (g) g.Rows.forEach(function (r) { s += '<I C="' + xmlEsc(r.C) + '" V="' + xmlEsc(r.V) + '" R="' + xmlEsc(r.R) + '" L="' + xmlEsc(r.L) + '" Q="' + xmlEsc(r.Q) + '"/>'; });
    document.getElementById('<%= hidGridXML.ClientID %>').value = xmlEsc(s + '</B></Body></Grid>');
    __doPostBack('<%= lnkBtnSave.UniqueID %>', '');
}
function clkBack() { window.history.back(); }
// Site Photographs: the upload popup hands back "names##paths" (comma lists); the save takes them
// as $$$ lists.
function clkSiteAttachment() { window.open('CommonAttachmentFiles.aspx?ival=10&Modal=1&sBackFuntion=SetAttachment', 'Attach', 'width=500,height=250'); }
function SetAttachment(sValue) {
    var a = sValue.split('##'), n = document.getElementById('<%= hidSAllName.ClientID %>'), p = document.getElementById('<%= hidAllSPath.ClientID %>');
    a[0].split(',').forEach(function (sName, i) {
        n.value += (n.value ? '$$$' : '') + sName;
        p.value += (p.value ? '$$$' : '') + a[1].split(',')[i].replace(/\\\\/g, '\\');
    });
    document.getElementById('spnPhotos').textContent = n.value.split('$$$').join(', ');
}
</script>
</head>
<body>
<form id="frmSiteVisitDetails" runat="server">
<div id="dvArcView" runat="server">
<span id="lblerr" runat="server" class="error"></span>
<table>
<tr><td>
<button id="btnSave" runat="server" type="button" onclick="clkSave()">Save</button>
<button id="Button1" runat="server" type="button" onclick="clkBack()">Back</button>
<button id="btnSiteAttachment" runat="server" type="button" onclick="clkSiteAttachment()">Site Photographs</button> <span id="spnPhotos"></span>
</td></tr>
</table>
<asp:Label ID="Label1" runat="server" Text="Site Visit Report" />
<table width="100%">
<tr><td>File No.</td><td><span id="lblFileNo" runat="server"></span></td><td>Site Visit Date</td><td><input type="text" id="txtSVD1" runat="server" readonly="readonly" /></td></tr>
<tr><td>Owner</td><td><span id="lblLicenseeName" runat="server"></span></td><td>Owner Address</td><td><span id="lblLicenseeAddress" runat="server"></span></td></tr>
<tr><td>Architect</td><td><span id="lblArchitectName" runat="server"></span></td><td>Architect Address</td><td><span id="lblArchitectAddress" runat="server"></span></td></tr>
<tr><td>Node / Village</td><td><span id="lblNodeOrVillage" runat="server"></span></td><td>Survey No. / Sector</td><td><span id="lblSurveyNoOrSector" runat="server"></span></td></tr>
<tr><td>Road</td><td><span id="lblRoad" runat="server"></span></td><td>Plot No.</td><td><span id="lblPlotNo" runat="server"></span></td></tr>
<tr><td>Visited On (dd/mm/yyyy)</td><td><input type="text" id="txtSVD" runat="server" /></td></tr>
</table>
<bdo Layout_Url="SiteVisitChecklist.xml" Data_Url="DataServices/Common.asmx/LoadSiteVisitChecklist" Data_Method="Post"
 Data_Param_sProposalID="<%= hidProposalID.Value %>" Data_Param_iDevelopmentPermissionType="<%= hidDevelopmentPermissionType.Value %>" Data_Param_FlowType="<%= hidFlowType.Value %>"></bdo>
<asp:Label ID="Label2" runat="server" Text="Site Status / Remarks" />
<asp:TextBox ID="txtSiteVisitRemarks" runat="server" TextMode="MultiLine" Rows="4" Columns="80" />
</div>
<asp:LinkButton ID="lnkBtnSave" runat="server" Text="Save" style="display:none" />
<radA:RadAjaxManager ID="RadAjaxManager1" runat="server" />
<asp:HiddenField ID="hidProposalID" runat="server" />
<asp:HiddenField ID="hidDate" runat="server" />
<asp:HiddenField ID="hidGridXML" runat="server" />
<asp:HiddenField ID="hidReferenceId" runat="server" />
<asp:HiddenField ID="hidAllName" runat="server" />
<asp:HiddenField ID="hidAllPath" runat="server" />
<asp:HiddenField ID="hidAttachId" runat="server" />
<asp:HiddenField ID="hidSAllName" runat="server" />
<asp:HiddenField ID="hidAllSPath" runat="server" />
<asp:HiddenField ID="hidSAttachId" runat="server" />
<input type="hidden" id="hidDevelopmentPermissionType" runat="server" />
<input type="hidden" id="hidFlowType" runat="server" />
<input type="hidden" id="hidFolderPath" runat="server" />
<input type="hidden" id="hidPlotID" runat="server" />
<input type="hidden" id="hidProposalDate" runat="server" />
</form>
</body>
</html>
