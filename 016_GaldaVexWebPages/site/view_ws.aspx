<%@ Page Language="C#" AutoEventWireup="false" Inherits="GaldaVex.WebPages.view_ws" %>
<html>
<head><title>GaldaVex - Water Source</title></head>
<body>
  <form id="Form1" method="post" runat="server">
    <h2>Samples</h2>
    <p><asp:Label id="lblMessage" runat="server" ForeColor="Red" /></p>
    <asp:DataGrid id="dgSamples" runat="server" AutoGenerateColumns="False" CellPadding="4">
      <Columns>
        <asp:BoundColumn DataField="SampleDate" HeaderText="Date" />
        <asp:BoundColumn DataField="Temperature" HeaderText="Temperature" />
        <asp:BoundColumn DataField="pH" HeaderText="pH" />
        <asp:BoundColumn DataField="Ammonia" HeaderText="Ammonia" />
        <asp:BoundColumn DataField="Nitrate" HeaderText="Nitrate" />
        <asp:BoundColumn DataField="Nitrite" HeaderText="Nitrite" />
        <asp:BoundColumn DataField="Notes" HeaderText="Notes" />
        <asp:HyperLinkColumn Text="View" DataNavigateUrlField="Id" DataNavigateUrlFormatString="edit_sample.aspx?method=view&amp;sid={0}" />
        <asp:HyperLinkColumn Text="Edit" DataNavigateUrlField="Id" DataNavigateUrlFormatString="edit_sample.aspx?method=edit&amp;sid={0}" />
        <asp:HyperLinkColumn Text="Delete" DataNavigateUrlField="Id" DataNavigateUrlFormatString="edit_sample.aspx?method=delete&amp;sid={0}" />
      </Columns>
    </asp:DataGrid>
    <p><asp:HyperLink id="hlAddSample" runat="server">Add sample</asp:HyperLink> | <a href="watersources.aspx">Water sources</a></p>
  </form>
</body>
</html>
