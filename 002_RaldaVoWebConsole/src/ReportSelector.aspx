<%@ Page Language="C#" AutoEventWireup="false" Inherits="RaldaVo_Web_Console.ReportSelector" %>
<html>
<head><title>Report Selector</title></head>
<body>
<form id="Form1" method="post" runat="server">
<asp:Panel id="Panel1" runat="server">
  <asp:Label id="Label1" runat="server">Call Reports</asp:Label>
</asp:Panel>
<asp:Panel id="Panel2" runat="server">
  <asp:Label id="Label2" runat="server">From</asp:Label>
  <asp:TextBox id="TextFromDate" runat="server" Width="90" />
  <asp:Button id="Button2" runat="server" Text="..." />
  <asp:Calendar id="Calendar1" runat="server" Visible="False" />
  <br />
  <asp:Label id="Label3" runat="server">To</asp:Label>
  <asp:TextBox id="TextToDate" runat="server" Width="90" />
  <asp:Button id="Button3" runat="server" Text="..." />
  <asp:Calendar id="Calendar2" runat="server" Visible="False" />
</asp:Panel>
<asp:Panel id="Panel3" runat="server">
  <asp:Label id="Label4" runat="server">Extensions</asp:Label>
  <asp:DropDownList id="Dropdownlist2" runat="server">
    <asp:ListItem Value="Else">All Extensions</asp:ListItem>
    <asp:ListItem Value="Single">Single Extension</asp:ListItem>
    <asp:ListItem Value="Range">Extension Range</asp:ListItem>
  </asp:DropDownList>
  <br />
  <asp:Label id="Label5" runat="server">From / Single</asp:Label>
  <asp:TextBox id="txtFromExt" runat="server" Width="50" />
  <asp:Label id="Label6" runat="server">To</asp:Label>
  <asp:TextBox id="txtToExt" runat="server" Width="50" />
</asp:Panel>
<asp:Panel id="Panel4" runat="server">
  Sort by
  <asp:DropDownList id="dListSort" runat="server">
    <asp:ListItem Value="EXT">Extension</asp:ListItem>
    <asp:ListItem Value="DATE">Date</asp:ListItem>
    <asp:ListItem Value="ACCT">Account Code</asp:ListItem>
  </asp:DropDownList>
  <input id="Button4" type="button" value="View Report" runat="server" />
</asp:Panel>
<asp:Panel id="Panel5" runat="server">
  <asp:HyperLink id="HyperLink1" runat="server" NavigateUrl="ReportPDF.aspx" Target="main">PDF</asp:HyperLink>
  <asp:HyperLink id="HyperLink2" runat="server" NavigateUrl="ReportXLS.aspx" Target="main">Excel</asp:HyperLink>
  <asp:HyperLink id="Hyperlink3" runat="server" NavigateUrl="Summary.aspx" Target="main">Summary</asp:HyperLink>
</asp:Panel>
</form>
</body>
</html>
