<%@ Page Language="C#" AutoEventWireup="false" Inherits="FenriVex.WebPages.signup" %>
<html>
<head><title>Sign up</title></head>
<body>
<form id="Form1" method="post" runat="server">
<h2>Sign up</h2>
<asp:Label ID="lblMessage" runat="server" ForeColor="Red" />
<table>
<tr><td>First name</td><td><asp:TextBox ID="txtFirstName" runat="server" /></td></tr>
<tr><td>Middle initial</td><td><asp:TextBox ID="txtMiddleInitial" runat="server" Columns="2" /></td></tr>
<tr><td>Last name</td><td><asp:TextBox ID="txtLastName" runat="server" /></td></tr>
<tr><td>Address</td><td><asp:TextBox ID="txtAddress" runat="server" /></td></tr>
<tr><td>Apartment</td><td><asp:TextBox ID="txtApartment" runat="server" /></td></tr>
<tr><td>City</td><td><asp:TextBox ID="txtCity" runat="server" /></td></tr>
<tr><td>State</td><td><asp:TextBox ID="txtState" runat="server" /></td></tr>
<tr><td>Zip</td><td><asp:TextBox ID="txtZip" runat="server" /></td></tr>
<tr><td>Country</td><td><asp:TextBox ID="txtCountry" runat="server" /></td></tr>
<tr><td>Daytime phone</td><td><asp:TextBox ID="txtDaytimePhone" runat="server" /></td></tr>
<tr><td>Email address</td><td><asp:TextBox ID="txtEmailAddress" runat="server" /></td></tr>
<tr><td>Gift amount</td><td><asp:TextBox ID="txtGiftAmount" runat="server" /></td></tr>
<tr><td>Credit card</td><td><asp:DropDownList ID="cboCreditCard" runat="server">
  <asp:ListItem>Visa</asp:ListItem><asp:ListItem>MasterCard</asp:ListItem><asp:ListItem>American Express</asp:ListItem>
</asp:DropDownList></td></tr>
<tr><td>Account number</td><td><asp:TextBox ID="txtAccountNumber" runat="server" /></td></tr>
<tr><td>Expiration date</td><td><asp:DropDownList ID="cboExpDateMonth" runat="server">
  <asp:ListItem>1</asp:ListItem><asp:ListItem>2</asp:ListItem><asp:ListItem>3</asp:ListItem><asp:ListItem>4</asp:ListItem>
  <asp:ListItem>5</asp:ListItem><asp:ListItem>6</asp:ListItem><asp:ListItem>7</asp:ListItem><asp:ListItem>8</asp:ListItem>
  <asp:ListItem>9</asp:ListItem><asp:ListItem>10</asp:ListItem><asp:ListItem>11</asp:ListItem><asp:ListItem>12</asp:ListItem>
</asp:DropDownList> / <asp:DropDownList ID="cboExpDateYear" runat="server">
  <asp:ListItem>2025</asp:ListItem><asp:ListItem>2026</asp:ListItem><asp:ListItem>2027</asp:ListItem><asp:ListItem>2028</asp:ListItem>
  <asp:ListItem>2029</asp:ListItem><asp:ListItem>2030</asp:ListItem>
</asp:DropDownList></td></tr>
</table>
<asp:Button ID="cmdSubmit" runat="server" Text="Submit" />
</form>
</body>
</html>
