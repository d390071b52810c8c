<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="TopMenuRalravik.ascx.vb" Inherits="BPAMS.Common.TopMenuRalravik" %>
<radA:RadMenu ID="RadMenu1" runat="server" />
