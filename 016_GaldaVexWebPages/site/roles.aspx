<%@ Page Language="C#" AutoEventWireup="false" Inherits="GaldaVex.WebPages.roles" %>
<html>
<head><title>GaldaVex - Roles</title></head>
<body>
  <form id="Form1" method="post" runat="server">
    <h2>Roles</h2>
    <p><asp:Label id="lblMessage" runat="server" ForeColor="Red" /></p>
    <asp:DataGrid id="dgRoles" runat="server" AutoGenerateColumns="False" CellPadding="4">
      <Columns>
        <asp:BoundColumn DataField="Name" HeaderText="Name" />
        <asp:BoundColumn DataField="Description" HeaderText="Description" />
        <asp:HyperLinkColumn Text="Edit" DataNavigateUrlField="Id" DataNavigateUrlFormatString="edit_role.aspx?method=edit&amp;rid={0}" />
        <asp:HyperLinkColumn Text="Delete" DataNavigateUrlField="Id" DataNavigateUrlFormatString="edit_role.aspx?method=delete&amp;rid={0}" />
      </Columns>
    </asp:DataGrid>
    <p><a href="edit_role.aspx?method=add">Add role</a> | <a href="default.aspx">Home</a></p>
  </form>
</body>
</html>
