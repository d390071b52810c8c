<%@ WebService Language="vb" CodeBehind="../AddCondition.vb" Class="BPAMS.Common.AddCondition" %>
