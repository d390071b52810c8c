<%@ WebService Language="vb" CodeBehind="../AutoDCR.asmx.vb" Class="BPAMS.Common.AutoDCR" %>
