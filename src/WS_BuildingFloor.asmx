<%@ WebService Language="vb" CodeBehind="WS_BuildingFloor.asmx.vb" Class="BPAMS.Common.WS_BuildingFloor" %>
