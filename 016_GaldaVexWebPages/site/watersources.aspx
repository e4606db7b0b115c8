<%@ Page Language="C#" AutoEventWireup="false" Inherits="GaldaVex.WebPages.watersources" %>
<html>
<head><title>GaldaVex - Water Sources</title></head>
<body>
  <form id="Form1" method="post" runat="server">
    <h2>Water Sources</h2>
    <p><asp:Label id="lblMessage" runat="server" ForeColor="Red" /></p>
    <asp:DataGrid id="dgWaterSources" runat="server" AutoGenerateColumns="False" CellPadding="4">
      <Columns>
        <asp:BoundColumn DataField="Name" HeaderText="Name" />
        <asp:BoundColumn DataField="Location" HeaderText="Location" />
        <asp:BoundColumn DataField="Latitude" HeaderText="Latitude" />
        <asp:BoundColumn DataField="Longitude" HeaderText="Longitude" />
        <asp:HyperLinkColumn Text="View" DataNavigateUrlField="Id" DataNavigateUrlFormatString="view_ws.aspx?wsid={0}" />
        <asp:HyperLinkColumn Text="Edit" DataNavigateUrlField="Id" DataNavigateUrlFormatString="edit_ws.aspx?method=edit&amp;wsid={0}" />
        <asp:HyperLinkColumn Text="Delete" DataNavigateUrlField="Id" DataNavigateUrlFormatString="edit_ws.aspx?method=delete&amp;wsid={0}" />
      </Columns>
    </asp:DataGrid>
    <p><a href="edit_ws.aspx?method=add">Add water source</a> | <a href="default.aspx">Home</a></p>
  </form>
</body>
</html>
