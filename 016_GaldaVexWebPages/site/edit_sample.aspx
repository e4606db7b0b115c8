<%@ Page Language="C#" AutoEventWireup="false" Inherits="GaldaVex.WebPages.edit_sample" %>
<html>
<head><title>GaldaVex - Sample</title></head>
<body>
  <form id="Form1" method="post" runat="server">
    <asp:Image id="Image1" runat="server" ImageUrl="images/logo.gif" AlternateText="GaldaVex" />
    <h2><asp:Label id="lblTitle" runat="server">Sample</asp:Label></h2>
    <p><asp:Label id="lblMessage" runat="server" ForeColor="Red" /></p>
    <asp:Label id="Label1" runat="server">Date</asp:Label>
    <asp:TextBox id="txtDate" runat="server" />
    <asp:ImageButton id="imgCal" runat="server" ImageUrl="images/cal.gif" AlternateText="Calendar" OnClientClick="return false;" /><br />
    <asp:Label id="Label2" runat="server">Temperature</asp:Label>
    <asp:TextBox id="txtTemp" runat="server" /><br />
    <asp:Label id="Label4" runat="server">pH</asp:Label>
    <asp:DropDownList id="lstPh" runat="server">
      <asp:ListItem>5.6</asp:ListItem><asp:ListItem>5.8</asp:ListItem><asp:ListItem>6.0</asp:ListItem>
      <asp:ListItem>6.2</asp:ListItem><asp:ListItem>6.4</asp:ListItem><asp:ListItem>6.6</asp:ListItem>
      <asp:ListItem>6.8</asp:ListItem><asp:ListItem>7.0</asp:ListItem><asp:ListItem>7.2</asp:ListItem>
      <asp:ListItem>7.4</asp:ListItem><asp:ListItem>7.6</asp:ListItem><asp:ListItem>7.8</asp:ListItem>
      <asp:ListItem>8.0</asp:ListItem><asp:ListItem>8.2</asp:ListItem><asp:ListItem>8.4</asp:ListItem>
      <asp:ListItem>8.6</asp:ListItem>
    </asp:DropDownList><br />
    <asp:Label id="Label5" runat="server">Ammonia</asp:Label>
    <asp:DropDownList id="lstAmmonia" runat="server">
      <asp:ListItem>0.0</asp:ListItem><asp:ListItem>0.2</asp:ListItem><asp:ListItem>0.4</asp:ListItem>
      <asp:ListItem>0.6</asp:ListItem><asp:ListItem>0.8</asp:ListItem>
    </asp:DropDownList><br />
    <asp:Label id="Label6" runat="server">Nitrate</asp:Label>
    <asp:DropDownList id="lstNitrate" runat="server">
      <asp:ListItem>10</asp:ListItem><asp:ListItem>20</asp:ListItem><asp:ListItem>40</asp:ListItem>
      <asp:ListItem>70</asp:ListItem><asp:ListItem>100</asp:ListItem>
    </asp:DropDownList><br />
    <asp:Label id="Label7" runat="server">Nitrite</asp:Label>
    <asp:DropDownList id="lstNitrite" runat="server">
      <asp:ListItem>0.2</asp:ListItem><asp:ListItem>0.4</asp:ListItem><asp:ListItem>0.6</asp:ListItem>
      <asp:ListItem>0.8</asp:ListItem><asp:ListItem>1.0</asp:ListItem>
    </asp:DropDownList><br />
    <asp:Label id="Label10" runat="server">Notes</asp:Label>
    <asp:TextBox id="txtNotes" runat="server" TextMode="MultiLine" /><br />
    <asp:Button id="cmdSubmit" runat="server" Text="Submit" />
    <p><a href="watersources.aspx">Water sources</a></p>
  </form>
</body>
</html>
