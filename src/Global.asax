<%@ Application Codebehind="Global.asax.vb" Inherits="BPAMS.Common.Global_asax" Language="vb" %>
