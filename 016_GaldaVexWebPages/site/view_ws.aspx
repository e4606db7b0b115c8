<%@ Page Language="C#" AutoEventWireup="false" Inherits="GaldaVex.WebPages.view_ws" %>
<html>
<head><title>GaldaVex - Water Source</title></head>
<body>
  <form id="Form1" method="post" runat="server">
    <h2><asp:Label id="lblName" runat="server" /></h2>
    <p><asp:Label id="lblMessage" runat="server" ForeColor="Red" /></p>
    <p><asp:Label id="lblLocation" runat="server" /></p>
    <asp:Image id="imgWS" runat="server" AlternateText="Water source image" />
    <h3>Samples</h3>
    <asp:Table id="tblSamples" runat="server" CellPadding="4" />
    <p><asp:HyperLink id="lnkAddSample" runat="server">Add sample</asp:HyperLink> | <a href="watersources.aspx">Water sources</a></p>
  </form>
</body>
</html>
