<%@ WebService Language="vb" CodeBehind="AddMasterConditions1.asmx.vb" Class="BPAMS.Common.AddMasterConditions1" %>
