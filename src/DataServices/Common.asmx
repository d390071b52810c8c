<%@ WebService Language="vb" CodeBehind="../Common.asmx.vb" Class="BPAMS.Common.CommonService" %>
