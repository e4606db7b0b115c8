<%@ Page Language="C#" AutoEventWireup="false" Inherits="GaldaVex.WebPages.myprofile" %>
<html>
<head><title>GaldaVex - My Profile</title></head>
<body>
  <form id="Form1" method="post" runat="server">
    <asp:Image id="Image1" runat="server" ImageUrl="images/logo.gif" AlternateText="GaldaVex" />
    <h2><asp:Label id="lblTitle" runat="server">My Profile</asp:Label></h2>
    <p><asp:Label id="lblMessage" runat="server" ForeColor="Red" /></p>
    <asp:Label id="Label1" runat="server">Username</asp:Label>
    <asp:TextBox id="txtUsername" runat="server" /><br />
    <asp:Label id="Label2" runat="server">First name</asp:Label>
    <asp:TextBox id="txtFirstName" runat="server" /><br />
    <asp:Label id="Label3" runat="server">Last name</asp:Label>
    <asp:TextBox id="txtLastName" runat="server" /><br />
    <asp:Label id="Label4" runat="server">Email</asp:Label>
    <asp:TextBox id="txtEmail" runat="server" /><br />
    <p><asp:Label id="Label7" runat="server">To change your password, enter the old one and the new one twice.</asp:Label></p>
    <asp:Label id="Label8" runat="server">Old password</asp:Label>
    <asp:TextBox id="txtOldPassword" runat="server" TextMode="Password" /><br />
    <asp:Label id="Label5" runat="server">New password</asp:Label>
    <asp:TextBox id="txtNewPassword" runat="server" TextMode="Password" /><br />
    <asp:Label id="Label6" runat="server">Confirm password</asp:Label>
    <asp:TextBox id="txtConfirmPassword" runat="server" TextMode="Password" /><br />
    <asp:Button id="cmdSubmit" runat="server" Text="Save" />
    <p><a href="default.aspx">Home</a></p>
  </form>
</body>
</html>
