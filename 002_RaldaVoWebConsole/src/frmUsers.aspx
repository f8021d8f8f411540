<%@ Page Language="C#" AutoEventWireup="false" Inherits="RaldaVo_Web_Console.frmUsers" %>
<html>
<head><title>Users</title></head>
<body>
<form id="Form1" method="post" runat="server">
<p><asp:Label id="Label1" runat="server">Users</asp:Label></p>
<p><asp:Label id="Label2" runat="server">User</asp:Label>
<asp:DropDownList id="DropDownList1" runat="server" AutoPostBack="True" /></p>
<p><asp:Label id="Label4" runat="server">User ID</asp:Label> <asp:TextBox id="txtUserID" runat="server" ReadOnly="True" /></p>
<p><asp:Label id="Label5" runat="server">Password</asp:Label> <asp:TextBox id="txtPassword" runat="server" /></p>
<p><asp:Label id="Label3" runat="server">Level</asp:Label>
<asp:DropDownList id="DropDownList2" runat="server">
  <asp:ListItem Value="0">0 - Reports</asp:ListItem>
  <asp:ListItem Value="1">1 - Administrator</asp:ListItem>
</asp:DropDownList></p>
<p><asp:Button id="Button2" runat="server" Text="Update" /> <asp:Button id="Button1" runat="server" Text="Delete" /></p>
<p><asp:Label id="Label6" runat="server">New User ID</asp:Label> <asp:TextBox id="txtNewUser" runat="server" />
<asp:Button id="Button3" runat="server" Text="Add" /></p>
<p><asp:TextBox id="TextBox1" runat="server" Visible="False" /></p>
<p><asp:Label id="Label7" runat="server" /></p>
</form>
</body>
</html>
