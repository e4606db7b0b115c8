<%@ Page Language="C#" AutoEventWireup="false" Inherits="GaldaVex.WebPages.login" %>
<html>
<head><title>GaldaVex - Login</title></head>
<body>
  <form id="Form1" method="post" runat="server">
    <asp:Image id="Image1" runat="server" ImageUrl="images/logo.gif" AlternateText="GaldaVex" />
    <h2><asp:Label id="lblLogin" runat="server">Login</asp:Label></h2>
    <p><asp:Label id="lblMessage" runat="server" ForeColor="Red" /></p>
    <asp:Panel id="pnlLogin" runat="server">
      <asp:Label id="lblUsername" runat="server">Username</asp:Label>
      <asp:TextBox id="txtUsername" runat="server" /><br />
      <asp:Label id="Label2" runat="server">Password</asp:Label>
      <asp:TextBox id="txtPassword" runat="server" TextMode="Password" /><br />
      <asp:CheckBox id="chkSaveLogin" runat="server" Text="Remember me" /><br />
      <asp:Button id="cmdLogin" runat="server" Text="Login" />
      <asp:TextBox id="txtReturnURL" runat="server" Visible="False" />
      <p><asp:HyperLink id="HyperLink1" runat="server" NavigateUrl="login.aspx?method=register">Register a new account</asp:HyperLink></p>
    </asp:Panel>
    <asp:Panel id="pnlRegister" runat="server" Visible="False">
      <asp:Label id="Label1" runat="server">Username</asp:Label>
      <asp:TextBox id="txtUsername_add" runat="server" /><br />
      <asp:Label id="Label3" runat="server">Password</asp:Label>
      <asp:TextBox id="txtPassword_add" runat="server" TextMode="Password" /><br />
      <asp:Label id="Label4" runat="server">Confirm password</asp:Label>
      <asp:TextBox id="txtConfirmPassword_add" runat="server" TextMode="Password" /><br />
      <asp:Label id="Label5" runat="server">First name</asp:Label>
      <asp:TextBox id="txtFirst_add" runat="server" /><br />
      <asp:Label id="Label6" runat="server">Last name</asp:Label>
      <asp:TextBox id="txtLast_add" runat="server" /><br />
      <asp:Label id="Label7" runat="server">Email</asp:Label>
      <asp:TextBox id="txtEmail_add" runat="server" /><br />
      <asp:TextBox id="TextBox1" runat="server" Visible="False" />
      <asp:Button id="cmdRegister" runat="server" Text="Register" />
    </asp:Panel>
  </form>
</body>
</html>
