<%@ WebService Language="vb" CodeBehind="BuildingDetails1.asmx.vb" Class="BPAMS.Common.BuildingDetails1" %>
