<%@ WebService Language="vb" CodeBehind="../ViewAttachment.asmx.vb" Class="BPAMS.Common.ViewAttachment" %>
