<%@ Page Language="C#" AutoEventWireup="false" Inherits="RaldaVo_Web_Console.ReportXLS" %>
<%@ Register TagPrefix="cr" Namespace="CrystalDecisions.Web" Assembly="CrystalDecisions" %>
<html>
<head><title>Call Report</title></head>
<body>
<form id="Form1" method="post" runat="server">
<cr:CrystalReportViewer id="CrystalReportViewer1" runat="server" />
</form>
</body>
</html>
