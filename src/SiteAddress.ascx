<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="SiteAddress.ascx.vb" Inherits="BPAMS.Common.SiteAddress" %>
<script type="text/javascript">
function txtOnTextChangedNumeric(o) { o.value = o.value.replace(/[^0-9]/g, ''); }
</script>
<asp:HiddenField ID="HidAdr7" runat="server" />
<asp:HiddenField ID="HidAdr8" runat="server" />
<asp:HiddenField ID="HidAdr9" runat="server" />
<asp:HiddenField ID="HidAdr10" runat="server" />
<asp:HiddenField ID="HidAdr11" runat="server" />
<asp:HiddenField ID="HidAdr12" runat="server" />
<asp:HiddenField ID="HidAdr13" runat="server" />
<asp:HiddenField ID="HidAdr14" runat="server" />
<asp:HiddenField ID="HidAdr141" runat="server" />
<asp:HiddenField ID="HidAdr15" runat="server" />
<table>
<tr>
<td id="td1" runat="server">
<asp:Label ID="Label1" runat="server" />
<asp:Label ID="lblAddress1" runat="server" />
<asp:Label ID="lblColon1" runat="server" />
<asp:TextBox ID="txtAddress1" runat="server" />
</td>
<td id="td2" runat="server">
<asp:Label ID="Label2" runat="server" />
<asp:Label ID="lblAddress2" runat="server" />
<asp:Label ID="lblColon2" runat="server" />
<asp:TextBox ID="txtAddress2" runat="server" />
</td>
<td id="td3" runat="server">
<asp:Label ID="Label3" runat="server" />
<asp:Label ID="lblAddress3" runat="server" />
<asp:Label ID="lblColon3" runat="server" />
<asp:TextBox ID="txtAddress3" runat="server" />
</td>
<td id="td4" runat="server">
<asp:Label ID="Label4" runat="server" />
<asp:Label ID="lblAddress4" runat="server" />
<asp:Label ID="lblColon4" runat="server" />
<asp:TextBox ID="txtAddress4" runat="server" AutoPostBack="True" />
</td>
<td id="td5" runat="server">
<asp:Label ID="Label5" runat="server" />
<asp:Label ID="lblAddress5" runat="server" />
<asp:Label ID="lblColon5" runat="server" />
<asp:TextBox ID="txtAddress5" runat="server" />
</td>
<td id="td6" runat="server">
<asp:Label ID="Label6" runat="server" />
<asp:Label ID="lblAddress6" runat="server" />
<asp:Label ID="lblColon6" runat="server" />
<asp:TextBox ID="txtAddress6" runat="server" />
</td>
</tr>
<tr id="trMr7" runat="server">
<td id="td7" runat="server">
<asp:Label ID="Label7" runat="server" />
</td>
<td id="td71" runat="server">
<asp:Label ID="lblAddress7" runat="server" />
</td>
<td id="td72" runat="server">
<asp:Label ID="lblColon7" runat="server" />
</td>
<td id="td73" runat="server">
<asp:TextBox ID="txtAddress7" runat="server" />
</td>
<td id="td9" runat="server">
<asp:Label ID="Label8" runat="server" />
</td>
<td id="td91" runat="server">
<asp:Label ID="lblAddress8" runat="server" />
</td>
<td id="td92" runat="server">
<asp:Label ID="lblColon8" runat="server" />
</td>
<td id="td93" runat="server">
<asp:TextBox ID="txtAddress8" runat="server" />
</td>
</tr>
<tr id="trMr8" runat="server">
</tr>
<tr id="trMr9" runat="server">
<td id="td8" runat="server">
<asp:Label ID="Label9" runat="server" />
</td>
<td id="td81" runat="server">
<asp:Label ID="lblAddress9" runat="server" />
</td>
<td id="td82" runat="server">
<asp:Label ID="lblColonAdd9" runat="server" />
</td>
<td id="td83" runat="server">
<asp:TextBox ID="txtAddress9" runat="server" />
</td>
<td id="td10" runat="server">
<asp:Label ID="Label10" runat="server" />
</td>
<td id="td101" runat="server">
<asp:Label ID="lblAddress10" runat="server" />
</td>
<td id="td102" runat="server">
<asp:Label ID="lblColon10" runat="server" />
</td>
<td id="td103" runat="server">
<asp:TextBox ID="txtAddress10" runat="server" />
</td>
</tr>
<tr id="trMr10" runat="server">
</tr>
<tr id="trMr11" runat="server">
<td id="td11" runat="server">
<asp:Label ID="Label11" runat="server" />
</td>
<td id="td111" runat="server">
<asp:Label ID="lblAddress11" runat="server" />
</td>
<td id="td112" runat="server">
<asp:Label ID="lblColon11" runat="server" />
</td>
<td id="td113" runat="server">
<asp:TextBox ID="txtAddress11" runat="server" />
</td>
<td id="td12" runat="server">
<asp:Label ID="Label12" runat="server" />
</td>
<td id="td121" runat="server">
<asp:Label ID="lblAddress12" runat="server" />
</td>
<td id="td122" runat="server">
<asp:Label ID="lblColon12" runat="server" />
</td>
<td id="td123" runat="server">
<asp:TextBox ID="txtAddress12" runat="server" />
</td>
</tr>
<tr id="trMr12" runat="server">
</tr>
<tr id="trMr13" runat="server">
<td id="td13" runat="server">
<asp:Label ID="Label13" runat="server" />
</td>
<td id="td131" runat="server">
<asp:Label ID="lblAddress13" runat="server" />
</td>
<td id="td132" runat="server">
<asp:Label ID="lblColon13" runat="server" />
</td>
<td id="td133" runat="server">
<asp:TextBox ID="txtAddress13" runat="server" />
</td>
<td id="td14" runat="server">
<asp:Label ID="Label14" runat="server" />
</td>
<td id="td141" runat="server">
<asp:Label ID="lblAddress14" runat="server" />
</td>
<td id="td142" runat="server">
<asp:Label ID="lblColon14" runat="server" />
</td>
<td id="td143" runat="server">
<asp:TextBox ID="txtAddress14" runat="server" />
</td>
</tr>
<tr id="trMr15" runat="server">
<td id="td15" runat="server">
<asp:Label ID="Label15" runat="server" />
<asp:Label ID="lblAddress15" runat="server" />
<asp:Label ID="lblColon15" runat="server" />
<asp:TextBox ID="txtAddress15" runat="server" />
</td>
</tr>
</table>
