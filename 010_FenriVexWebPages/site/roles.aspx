<%@ Page Language="C#" AutoEventWireup="false" Inherits="FenriVex.WebPages.roles" %>
<html>
<head><title>Roles</title></head>
<body>
<form id="Form1" method="post" runat="server">
<h2>Roles</h2>
<asp:Label ID="lblMessage" runat="server" ForeColor="Red" /><br />
<asp:HyperLink ID="hlAddRole" runat="server" NavigateUrl="edit_role.aspx?method=add">Add a role</asp:HyperLink>
<asp:DataGrid ID="dgRoles" runat="server" AutoGenerateColumns="False">
  <Columns>
    <asp:BoundColumn DataField="Name" HeaderText="Name" />
    <asp:BoundColumn DataField="Description" HeaderText="Description" />
    <asp:HyperLinkColumn Text="edit" DataNavigateUrlField="Id" DataNavigateUrlFormatString="edit_role.aspx?method=edit&amp;rid={0}" />
    <asp:HyperLinkColumn Text="delete" DataNavigateUrlField="Id" DataNavigateUrlFormatString="edit_role.aspx?method=delete&amp;rid={0}" />
  </Columns>
</asp:DataGrid>
</form>
</body>
</html>
