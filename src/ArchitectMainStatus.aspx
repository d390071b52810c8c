<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="ArchitectMainStatus.aspx.vb" Inherits="BPAMS.Common.ArchitectMainStatus" %>
<html>
<head runat="server"><title>Architect Console</title></head>
<body>
<form id="frmArchitectMainStatus" runat="server">
<radA:RadWindowManager ID="RadWindowManager1" runat="server">
<Windows>
<radA:RadWindow ID="RadWindow1" runat="server" VisibleOnPageLoad="True" NavigateUrl="AllProposals.aspx?ival=1&IscheckArchitectConsloe=1" Title="Proposal Status" Left="0px" Top="0px" Width="500px" Height="450px" />
<radA:RadWindow ID="RadWindow" runat="server" VisibleOnPageLoad="True" NavigateUrl="Messages.aspx?iType=2" Title="Message" Left="510px" Top="0px" Width="400px" Height="200px" />
<radA:RadWindow ID="RadWindow2" runat="server" VisibleOnPageLoad="True" NavigateUrl="AllProposals.aspx?ival=2" Title="Rejected Proposal" Left="510px" Top="225px" Width="400px" Height="200px" />
<radA:RadWindow ID="RadWindow3" runat="server" VisibleOnPageLoad="True" NavigateUrl="AllProposals.aspx?ival=5&IscheckArchitectConsloe=1" Title="File Status" Left="0px" Top="480px" Width="500px" Height="200px" />
<radA:RadWindow ID="RadWindow4" runat="server" VisibleOnPageLoad="True" NavigateUrl="AllProposals.aspx?ival=4" Title="Demand Note" Left="510px" Top="450px" Width="400px" Height="200px" />
</Windows>
</radA:RadWindowManager>
</form>
</body>
</html>
