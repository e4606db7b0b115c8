<%@ Page Language="C#" AutoEventWireup="false" Inherits="TalveNix.WebPages.defaultPage" %>
<%@ Register TagPrefix="uc" TagName="banner" Src="~/banner.ascx" %>
<%@ Register TagPrefix="uc" TagName="leftNav" Src="~/leftNav.ascx" %>
<html>
<head><title>TalveNix Museum</title></head>
<body>
  <uc:banner runat="server" />
  <table><tr>
    <td valign="top"><uc:leftNav runat="server" /></td>
    <td valign="top">
      <h2>Welcome</h2>
      <p>Welcome to the TalveNix Museum. Visitors with a handheld device are taken to the mobile site,
      where they can walk the galleries and sign up as members.</p>
    </td>
  </tr></table>
</body>
</html>
