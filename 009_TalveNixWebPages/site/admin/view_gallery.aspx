<%@ Page Language="C#" AutoEventWireup="false" Inherits="TalveNix.WebPages.view_gallery" %>
<%@ Register TagPrefix="uc" TagName="banner" Src="~/banner.ascx" %>
<%@ Register TagPrefix="uc" TagName="adminLeftNav" Src="~/adminLeftNav.ascx" %>
<html>
<head><title>TalveNix Museum - Gallery</title></head>
<body>
  <uc:banner runat="server" />
  <table><tr>
    <td valign="top"><uc:adminLeftNav runat="server" /></td>
    <td valign="top">
      <form method="post" runat="server">
        <h2><asp:Label id="lblTitle" runat="server">Gallery</asp:Label></h2>
        <asp:Label id="lblMessage" runat="server" ForeColor="Red" />
        <table>
          <tr><td><asp:Label id="Label1" runat="server">Number</asp:Label></td><td><asp:Label id="lblNumber" runat="server" /></td></tr>
          <tr><td><asp:Label id="Label2" runat="server">Name</asp:Label></td><td><asp:Label id="lblName" runat="server" /></td></tr>
          <tr><td><asp:Label id="Label3" runat="server">Main image</asp:Label></td><td><asp:Label id="lblMainImage" runat="server" /></td></tr>
          <tr><td><asp:Label id="Label4" runat="server">Small image</asp:Label></td><td><asp:Label id="lblSmallImage" runat="server" /></td></tr>
        </table>
        <h3><asp:Label id="Label5" runat="server">Paintings</asp:Label></h3>
        <asp:DataGrid id="dgPaintings" runat="server" AutoGenerateColumns="False" CellPadding="4">
          <Columns>
            <asp:BoundColumn DataField="Number" HeaderText="Number" />
            <asp:BoundColumn DataField="Title" HeaderText="Title" />
            <asp:BoundColumn DataField="Painter" HeaderText="Painter" />
            <asp:BoundColumn DataField="Dates" HeaderText="Dates" />
          </Columns>
        </asp:DataGrid>
        <asp:HyperLink id="hlAddPainting" runat="server">Add a painting</asp:HyperLink>
      </form>
    </td>
  </tr></table>
</body>
</html>
