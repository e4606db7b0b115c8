<%@ Page Language="C#" AutoEventWireup="false" Inherits="GaldaVex.WebPages.roles" %>
<html>
<head><title>GaldaVex - Roles</title></head>
<body>
  <form id="Form1" method="post" runat="server">
    <h2>Roles</h2>
    <p><asp:Label id="lblMessage" runat="server" ForeColor="Red" /></p>
    <asp:Table id="tblRoles" runat="server" CellPadding="4" />
    <p><a href="edit_role.aspx?method=add">Add role</a> | <a href="default.aspx">Home</a></p>
  </form>
</body>
</html>
