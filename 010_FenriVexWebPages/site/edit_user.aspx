<%@ Page Language="C#" AutoEventWireup="false" Inherits="FenriVex.WebPages.edit_user" %>
<html>
<head><title>User</title></head>
<body>
<form id="Form1" method="post" runat="server">
<h2><asp:Label ID="lblTitle" runat="server" /></h2>
<asp:Label ID="lblMessage" runat="server" ForeColor="Red" />
<table>
<tr><td><asp:Label ID="Label2" runat="server" Text="Username" /></td><td><asp:TextBox ID="txtUsername" runat="server" /></td></tr>
<tr><td><asp:Label ID="Label1" runat="server" Text="Password" /></td><td><asp:TextBox ID="txtPassword" runat="server" TextMode="Password" /></td></tr>
<tr><td><asp:Label ID="Label8" runat="server" Text="First name" /></td><td><asp:TextBox ID="txtFirstName" runat="server" /></td></tr>
<tr><td><asp:Label ID="Label9" runat="server" Text="Last name" /></td><td><asp:TextBox ID="txtLastName" runat="server" /></td></tr>
<tr><td><asp:Label ID="Label10" runat="server" Text="Email" /></td><td><asp:TextBox ID="txtEmail" runat="server" /></td></tr>
<tr><td><asp:Label ID="Label11" runat="server" Text="Role" /></td><td><asp:DropDownList ID="lstRoles" runat="server" /></td></tr>
</table>
<asp:Button ID="cmdSubmit" runat="server" />
</form>
</body>
</html>
