<%@ Control Language="C#" AutoEventWireup="false" Inherits="TalveNix.WebPages.leftNav" %>
<ul>
  <li><a href="/MM_WebSite/default.aspx">Home</a></li>
  <li><a href="/MM_WebSite/admin/view_gallery.aspx?gid=1">Galleries</a></li>
  <li><a href="/MM_WebSite/help.aspx">Help</a></li>
  <li><a href="/MM_WebSite/login.aspx">Staff login</a></li>
</ul>
