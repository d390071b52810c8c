<%@ WebService Language="vb" CodeBehind="WS_BuildingDetails.asmx.vb" Class="BPAMS.Common.WS_BuildingDetails" %>
