<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="mrTree.ascx.vb" Inherits="BPAMS.Common.mrTree1" %>
