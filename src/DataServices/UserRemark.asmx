<%@ WebService Language="vb" CodeBehind="../UserRemark.asmx.vb" Class="BPAMS.Common.UserRemark" %>
