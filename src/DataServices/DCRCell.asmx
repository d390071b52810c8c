<%@ WebService Language="vb" CodeBehind="../DCRCell.asmx.vb" Class="BPAMS.Common.DCRCell" %>
