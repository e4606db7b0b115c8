<%@ Control Language="C#" AutoEventWireup="false" Inherits="TalveNix.WebPages.adminLeftNav" %>
<ul>
  <li><a href="/MM_WebSite/default.aspx">Home</a></li>
  <li><a href="/MM_WebSite/admin/view_gallery.aspx?gid=1">Gallery 1</a></li>
  <li><a href="/MM_WebSite/admin/view_gallery.aspx?gid=2">Gallery 2</a></li>
  <li><a href="/MM_WebSite/login.aspx?method=logout">Log out</a></li>
</ul>
