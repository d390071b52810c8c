<%@ WebService Language="vb" CodeBehind="../RejectionRemark.asmx.vb" Class="BPAMS.Common.RejectionRemark" %>
