<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="frmHistoryHist.aspx.vb" Inherits="form_SMS_frmHistoryHist" %>
<%@ Register Assembly="Microsoft.ReportViewer.WebForms" Namespace="Microsoft.Reporting.WebForms" TagPrefix="rsweb" %>
<form id="form1" runat="server">
<rsweb:ReportViewer ID="ReportViewer1" runat="server" />
<asp:ObjectDataSource ID="ObjectDataSource1" runat="server" />
</form>
