<%@ Page Language="C#" AutoEventWireup="false" Inherits="GaldaVex.WebPages.watersources" %>
<html>
<head><title>GaldaVex - Water Sources</title></head>
<body>
  <form id="Form1" method="post" runat="server">
    <h2>Water Sources</h2>
    <p><asp:Label id="lblMessage" runat="server" ForeColor="Red" /></p>
    <asp:Table id="tblWaterSources" runat="server" CellPadding="4" />
    <p><a href="edit_ws.aspx?method=add">Add water source</a> | <a href="default.aspx">Home</a></p>
  </form>
</body>
</html>
