<%@ Page Language="C#" AutoEventWireup="false" Inherits="RaldaVo_Web_Console.DSummary" %>
<html>
<head><title>Department Summary</title></head>
<body>
<form id="Form1" method="post" runat="server">
<asp:Image id="Image1" runat="server" />
</form>
</body>
</html>
