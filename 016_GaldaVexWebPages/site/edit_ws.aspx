<%@ Page Language="C#" AutoEventWireup="false" Inherits="GaldaVex.WebPages.edit_ws" %>
<html>
<head><title>GaldaVex - Water Source</title></head>
<body>
  <form id="Form1" method="post" enctype="multipart/form-data" runat="server">
    <asp:Image id="Image1" runat="server" ImageUrl="images/logo.gif" AlternateText="GaldaVex" />
    <h2><asp:Label id="lblTitle" runat="server">Water Source</asp:Label></h2>
    <p><asp:Label id="lblMessage" runat="server" ForeColor="Red" /></p>
    <asp:Label id="Label1" runat="server">Name</asp:Label>
    <asp:TextBox id="txtName" runat="server" /><br />
    <asp:Label id="Label2" runat="server">Location</asp:Label>
    <asp:TextBox id="txtLocation" runat="server" /><br />
    <asp:Label id="Label3" runat="server">Latitude</asp:Label>
    <asp:TextBox id="txtLatitude" runat="server" /><br />
    <asp:Label id="Label4" runat="server">Longitude</asp:Label>
    <asp:TextBox id="txtLongitude" runat="server" /><br />
    <asp:Label id="Label5" runat="server">Image</asp:Label>
    <asp:Image id="imgWS" runat="server" AlternateText="Water source image" />
    <asp:Label id="lblNoImage" runat="server" Visible="False">No image</asp:Label>
    <input type="file" id="fileImage" runat="server" /><br />
    <asp:Button id="cmdSubmit" runat="server" Text="Submit" />
    <p><a href="watersources.aspx">Water sources</a></p>
  </form>
</body>
</html>
