<%@ Page Language="C#" AutoEventWireup="false" Inherits="FenriVex.WebPages.edit_role" %>
<html>
<head><title>Role</title></head>
<body>
<form id="Form1" method="post" runat="server">
<h2><asp:Label ID="lblTitle" runat="server" /></h2>
<asp:Label ID="lblMessage" runat="server" ForeColor="Red" />
<table>
<tr><td><asp:Label ID="Label7" runat="server" Text="Name" /></td><td><asp:TextBox ID="txtName" runat="server" /></td></tr>
<tr><td><asp:Label ID="Label8" runat="server" Text="Description" /></td><td><asp:TextBox ID="txtDesc" runat="server" /></td></tr>
</table>
<asp:Button ID="cmdSubmit" runat="server" />
</form>
</body>
</html>
