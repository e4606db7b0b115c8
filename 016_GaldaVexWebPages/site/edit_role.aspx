<%@ Page Language="C#" AutoEventWireup="false" Inherits="GaldaVex.WebPages.edit_role" %>
<html>
<head><title>GaldaVex - Role</title></head>
<body>
  <form id="Form1" method="post" runat="server">
    <asp:Image id="Image1" runat="server" ImageUrl="images/logo.gif" AlternateText="GaldaVex" />
    <h2><asp:Label id="lblTitle" runat="server">Role</asp:Label></h2>
    <asp:Label id="Label1" runat="server">Name</asp:Label>
    <asp:TextBox id="txtName" runat="server" /><br />
    <asp:Label id="Label2" runat="server">Description</asp:Label>
    <asp:TextBox id="txtDesc" runat="server" /><br />
    <asp:Button id="cmdSubmit" runat="server" Text="Submit" />
    <p><a href="roles.aspx">Roles</a></p>
  </form>
</body>
</html>
