<%@ Page Language="C#" AutoEventWireup="false" Inherits="FenriVex.WebPages.prospects" %>
<html>
<head><title>Prospects</title></head>
<body>
<form id="Form1" method="post" runat="server">
<h2>Prospects</h2>
<asp:Label ID="lblMessage" runat="server" ForeColor="Red" /><br />
<asp:HyperLink ID="hlAddProspect" runat="server" NavigateUrl="signup.aspx">Add a prospect</asp:HyperLink>
<asp:DataGrid ID="dgProspects" runat="server" />
</form>
</body>
</html>
