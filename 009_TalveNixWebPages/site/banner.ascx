<%@ Control Language="C#" AutoEventWireup="false" Inherits="TalveNix.WebPages.banner" %>
<div style="background:#336;color:#fff;padding:8px;font:bold 20px sans-serif">TalveNix Museum</div>
