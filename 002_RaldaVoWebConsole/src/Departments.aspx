<%@ Page Language="C#" AutoEventWireup="false" Inherits="RaldaVo_Web_Console.Departments" %>
<html>
<head><title>Departments</title></head>
<body>
<form id="Form1" method="post" runat="server">
<p>Departments (department - extension - name)</p>
<p><asp:ListBox id="lstDepartments" runat="server" Rows="10" Width="300" /></p>
<p><asp:Button id="btnDelete" runat="server" Text="Delete" /></p>
<p>Department <asp:TextBox id="txtDepartment" runat="server" />
Extension <asp:TextBox id="txtExtension" runat="server" Width="60" />
Name <asp:TextBox id="txtName" runat="server" />
<asp:Button id="btnAdd" runat="server" Text="Add" /></p>
<p><a href="Summary.aspx">Back to the summary</a></p>
</form>
</body>
</html>
