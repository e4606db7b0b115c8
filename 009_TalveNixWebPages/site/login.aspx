<%@ Page Language="C#" AutoEventWireup="false" Inherits="TalveNix.WebPages.login" %>
<%@ Register TagPrefix="uc" TagName="banner" Src="~/banner.ascx" %>
<%@ Register TagPrefix="uc" TagName="leftNav" Src="~/leftNav.ascx" %>
<html>
<head><title>TalveNix Museum - Login</title></head>
<body>
  <uc:banner runat="server" />
  <table><tr>
    <td valign="top"><uc:leftNav runat="server" /></td>
    <td valign="top">
      <form method="post" runat="server">
        <asp:Label id="lblMessage" runat="server" ForeColor="Red" /><br />
        <asp:Panel id="pnlLogin" runat="server">
          <asp:Label id="lblUsername" runat="server">User name</asp:Label><br />
          <asp:TextBox id="txtUsername" runat="server" /><br />
          <asp:Label id="Label2" runat="server">Password</asp:Label><br />
          <asp:TextBox id="txtPassword" runat="server" TextMode="Password" /><br />
          <asp:Button id="cmdLogin" runat="server" Text="Log in" />
          <asp:TextBox id="txtReturnURL" runat="server" Visible="False" />
        </asp:Panel>
        <asp:Panel id="pnlRegister" runat="server" Visible="False">
          <asp:Label id="Label1" runat="server">Register</asp:Label><br />
          <asp:Label id="Label3" runat="server">First name</asp:Label>
          <asp:TextBox id="txtFirst_add" runat="server" /><br />
          <asp:Label id="Label4" runat="server">Last name</asp:Label>
          <asp:TextBox id="txtLast_add" runat="server" /><br />
          <asp:Label id="Label5" runat="server">E-mail</asp:Label>
          <asp:TextBox id="txtEmail_add" runat="server" /><br />
          <asp:Label id="Label6" runat="server">User name</asp:Label>
          <asp:TextBox id="txtUsername_add" runat="server" /><br />
          <asp:Label id="Label7" runat="server">Password</asp:Label>
          <asp:TextBox id="txtPassword_add" runat="server" TextMode="Password" /><br />
          <asp:TextBox id="TextBox1" runat="server" Visible="False" />
          <asp:TextBox id="txtConfirmPassword_add" runat="server" TextMode="Password" /><br />
          <asp:Button id="cmdRegister" runat="server" Text="Register" />
          <asp:HyperLink id="HyperLink1" runat="server" NavigateUrl="/MM_WebSite/login.aspx">Log in</asp:HyperLink>
          <asp:HyperLink id="HyperLink2" runat="server" NavigateUrl="/MM_WebSite/help.aspx">Help</asp:HyperLink>
        </asp:Panel>
      </form>
    </td>
  </tr></table>
</body>
</html>
