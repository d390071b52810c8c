<%@ WebService Language="vb" CodeBehind="../Challan1.asmx.vb" Class="BPAMS.Common.Challan1" %>
