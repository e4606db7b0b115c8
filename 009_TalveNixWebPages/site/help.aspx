<%@ Page Language="C#" AutoEventWireup="false" Inherits="TalveNix.WebPages.help" %>
<%@ Register TagPrefix="uc" TagName="banner" Src="~/banner.ascx" %>
<%@ Register TagPrefix="uc" TagName="leftNav" Src="~/leftNav.ascx" %>
<html>
<head><title>TalveNix Museum - Help</title></head>
<body>
  <uc:banner runat="server" />
  <table><tr>
    <td valign="top"><uc:leftNav runat="server" /></td>
    <td valign="top">
      <h2>Help</h2>
      <p>Staff log in with their user name and password to view the galleries and their paintings.
      Visitors use the mobile site on their handheld device.</p>
    </td>
  </tr></table>
</body>
</html>
