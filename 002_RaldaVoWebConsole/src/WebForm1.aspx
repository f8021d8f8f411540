<%@ Page Language="C#" AutoEventWireup="false" Inherits="RaldaVo_Web_Console.WebForm1" %>
<%@ Register TagPrefix="cr" Namespace="CrystalDecisions.Web" Assembly="CrystalDecisions" %>
<html>
<head><title>Call Report</title></head>
<body>
<form id="Form1" method="post" runat="server">
<asp:Label id="Label1" runat="server" />
<cr:CrystalReportViewer id="CrystalReportViewer1" runat="server" Visible="False" />
</form>
</body>
</html>
