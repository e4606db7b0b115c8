<%@ Page Language="C#" AutoEventWireup="false" Inherits="GaldaVex.WebPages._default" %>
<html>
<head><title>GaldaVex</title></head>
<body>
  <form id="Form1" method="post" runat="server">
    <asp:Image id="Image1" runat="server" ImageUrl="images/logo.gif" AlternateText="GaldaVex" />
    <h2>GaldaVex</h2>
    <p>
      <a href="watersources.aspx">Water sources</a> |
      <a href="roles.aspx">Roles</a> |
      <a href="myprofile.aspx">My profile</a> |
      <a href="login.aspx">Login</a> |
      <a href="login.aspx?method=register">Register</a> |
      <a href="login.aspx?method=logout">Logout</a>
    </p>
  </form>
</body>
</html>
