<%@ WebService Language="vb" CodeBehind="../AttachFile.asmx.vb" Class="BPAMS.Common.AttachFile" %>
