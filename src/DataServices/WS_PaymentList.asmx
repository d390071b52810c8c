<%@ WebService Language="vb" CodeBehind="../WS_PaymentList.asmx.vb" Class="BPAMS.Common.WS_PaymentList" %>
