<%@ Page Language="C#" AutoEventWireup="false" Inherits="RaldaVo_Web_Console.ACD_REPORTING" %>
<html>
<head><title>ACD Reporting</title></head>
<body>
<form id="Form1" method="post" runat="server">
<asp:Image id="Image1" runat="server" />
</form>
</body>
</html>
