<%@ Page Language="C#" AutoEventWireup="false" Inherits="RaldaVo_Web_Console.Summary" %>
<html>
<head><title>Call Summary</title></head>
<body>
<form id="Form1" method="post" runat="server">
<asp:Image id="Image1" runat="server" />
<asp:Label id="Label1" runat="server">Call Summary For</asp:Label>
<asp:TextBox id="txtDate" runat="server" Width="90" />
<asp:Button id="Button1" runat="server" Text="Show" />
<asp:Calendar id="Calendar1" runat="server" />
</form>
</body>
</html>
