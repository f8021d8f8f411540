<%@ Page Language="C#" AutoEventWireup="false" Inherits="RaldaVo_Web_Console.Loading" %>
<html>
<head><title>Loading</title></head>
<body>
<form id="Form1" method="post" runat="server">
<asp:Label id="Label1" runat="server" />
</form>
</body>
</html>
