<%@ Page Language="C#" AutoEventWireup="false" Inherits="RaldaVo_Web_Console.WebForm1" %>
<%@ Register TagPrefix="cr" Namespace="CrystalDecisions.Web" Assembly="CrystalDecisions" %>
<html>
<head><title>Call Report</title></head>
<body>
<form id="Form1" method="post" runat="server">
<asp:Label id="Label1" runat="server" />
  <asp:Label id="Label2" runat="server">From</asp:Label>
  <asp:TextBox id="TextFromDate" runat="server" /> <asp:Button id="Button2" runat="server" Text="..." />
  <asp:Calendar id="Calendar1" runat="server" Visible="False" />
  <asp:Label id="Label3" runat="server">To</asp:Label>
  <asp:TextBox id="TextToDate" runat="server" /> <asp:Button id="Button3" runat="server" Text="..." />
  <asp:Calendar id="Calendar2" runat="server" Visible="False" />
  <asp:Label id="Label4" runat="server">Sort</asp:Label>
  <asp:DropDownList id="DropDownList1" runat="server" />
  <asp:Button id="Button1" runat="server" Text="View" /> <asp:Button id="Button4" runat="server" Text="PDF" />
<cr:CrystalReportViewer id="CrystalReportViewer1" runat="server" Visible="False" />
</form>
</body>
</html>
