<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="UC_DocumentChecklist.ascx.vb" Inherits="BPAMS.Common.UC_DocumentChecklist" %>
