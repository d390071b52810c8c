<%@ WebService Language="vb" CodeBehind="../WS_Affidavits.vb" Class="BPAMS.Common.WS_Affidavits" %>
