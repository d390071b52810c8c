<%@ WebService Language="vb" CodeBehind="../AllProposals1.asmx.vb" Class="BPAMS.Common.AllProposals1" %>
