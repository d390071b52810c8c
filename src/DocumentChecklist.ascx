<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="DocumentChecklist.ascx.vb" Inherits="BPAMS.Common.DocumentChecklist" %>
