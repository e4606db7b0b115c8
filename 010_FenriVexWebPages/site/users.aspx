<%@ Page Language="C#" AutoEventWireup="false" Inherits="FenriVex.WebPages.users" %>
<html>
<head><title>Users</title></head>
<body>
<form id="Form1" method="post" runat="server">
<h2>Users</h2>
<asp:Label ID="lblMessage" runat="server" ForeColor="Red" /><br />
<asp:HyperLink ID="hlAddUser" runat="server" NavigateUrl="edit_user.aspx?method=add">Add a user</asp:HyperLink>
<asp:DataGrid ID="dgUsers" runat="server" AutoGenerateColumns="False">
  <Columns>
    <asp:BoundColumn DataField="Username" HeaderText="Username" />
    <asp:BoundColumn DataField="Name" HeaderText="Name" />
    <asp:BoundColumn DataField="RoleName" HeaderText="Role" />
    <asp:HyperLinkColumn Text="view" DataNavigateUrlField="Id" DataNavigateUrlFormatString="edit_user.aspx?method=view&amp;uid={0}" />
    <asp:HyperLinkColumn Text="edit" DataNavigateUrlField="Id" DataNavigateUrlFormatString="edit_user.aspx?method=edit&amp;uid={0}" />
    <asp:HyperLinkColumn Text="delete" DataNavigateUrlField="Id" DataNavigateUrlFormatString="edit_user.aspx?method=delete&amp;uid={0}" />
  </Columns>
</asp:DataGrid>
</form>
</body>
</html>
