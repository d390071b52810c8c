<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="ApplicantInfo.aspx.vb" Inherits="BPAMS.Common.ApplicantInfo" %>
<%@ Register TagPrefix="uc" TagName="UC_Applicant" Src="UC_Applicant.ascx" %>
<html>
<head runat="server"><title>Applicant</title></head>
<body>
<form id="form1" runat="server">
<div id="lblerr" runat="server"></div>
<uc:UC_Applicant ID="ApplicantControl" runat="server" />
<div id="dvArcView" runat="server">
<button id="btnSave" runat="server" type="button" onclick="__doPostBack('lnkBtnSave','')">Save</button>
<asp:LinkButton ID="lnkBtnSave" runat="server" />
</div>
</form>
</body>
</html>
