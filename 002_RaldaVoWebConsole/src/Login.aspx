<%@ Page Language="C#" AutoEventWireup="false" Inherits="RaldaVo_Web_Console.Login" %>
<html>
<head><title>RaldaVo - Login</title></head>
<body>
<form id="Form1" method="post" runat="server">
<asp:Image id="Image2" runat="server" />
<p><asp:Label id="Label1" runat="server">RaldaVo SMDR Manager</asp:Label></p>
<p><asp:Label id="Label2" runat="server">User ID</asp:Label> <asp:TextBox id="txtUser" runat="server" /></p>
<p><asp:Label id="Label3" runat="server">Password</asp:Label> <asp:TextBox id="txtPassword" runat="server" TextMode="Password" /></p>
<p><asp:Button id="Button1" runat="server" Text="Login" /></p>
<p><asp:Label id="lblServerURL" runat="server" /></p>
</form>
</body>
</html>
