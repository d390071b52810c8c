<%@ Control Language="vb" AutoEventWireup="false" CodeBehind="Milestones.ascx.vb" Inherits="BPAMS.Common.Milestones" %>
<FarPoint:FpSpread ID="FpMilestones" runat="server"><Sheets><FarPoint:SheetView SheetName="Sheet1" ColumnCount="4" /></Sheets></FarPoint:FpSpread>
