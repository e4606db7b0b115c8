<%@ Page Language="C#" AutoEventWireup="false" Inherits="TalveNix.WebPages.Mobile._default" %>
<%@ Register TagPrefix="mobile" Namespace="System.Web.UI.MobileControls" Assembly="MobileControls" %>
<mobile:StyleSheet id="StyleSheet1" runat="server" />
<mobile:Form id="frmWelcome" runat="server">
  <mobile:Image id="Image2" runat="server" ImageUrl="images/logo.gif" AlternateText="TalveNix Museum" />
  <mobile:Label id="Label1" runat="server" Font-Bold="True">TalveNix Museum</mobile:Label>
  <mobile:Label id="Label3" runat="server">Welcome! Walk our galleries or become a member.</mobile:Label>
  <mobile:Link id="Link1" runat="server" NavigateUrl="#frmGalleries">Galleries</mobile:Link>
  <mobile:Link id="Link2" runat="server" NavigateUrl="#frmSignup">Sign up</mobile:Link>
  <mobile:Link id="Link3" runat="server" NavigateUrl="#frmHelp">Help</mobile:Link>
  <mobile:Link id="Link17" runat="server" NavigateUrl="/MM_WebSite/help.aspx">Museum web site</mobile:Link>
  <mobile:Link id="Link22" runat="server" NavigateUrl="/MM_WebSite/login.aspx">Staff login</mobile:Link>
</mobile:Form>
<mobile:Form id="frmHelp" runat="server">
  <mobile:Image id="Image3" runat="server" ImageUrl="images/logo.gif" AlternateText="TalveNix Museum" />
  <mobile:Label id="Label4" runat="server" Font-Bold="True">Help</mobile:Label>
  <mobile:Label id="Label5" runat="server">Galleries: choose a gallery to see its paintings, then choose a painting.</mobile:Label>
  <mobile:Label id="Label2" runat="server">Sign up: enter your name, address and gift to become a member.</mobile:Label>
  <mobile:Link id="Link4" runat="server" NavigateUrl="#frmWelcome">Home</mobile:Link>
  <mobile:Link id="Link5" runat="server" NavigateUrl="#frmGalleries">Galleries</mobile:Link>
  <mobile:Link id="Link6" runat="server" NavigateUrl="#frmSignup">Sign up</mobile:Link>
  <mobile:Link id="Link18" runat="server" NavigateUrl="/MM_WebSite/help.aspx">Museum web site</mobile:Link>
</mobile:Form>
<mobile:Form id="frmGalleries" runat="server">
  <mobile:Image id="Image4" runat="server" ImageUrl="images/logo.gif" AlternateText="TalveNix Museum" />
  <mobile:Label id="Label6" runat="server" Font-Bold="True">Galleries</mobile:Label>
  <mobile:Label id="Label7" runat="server">Choose a gallery:</mobile:Label>
  <mobile:SelectionList id="lstGalleries" runat="server" />
  <mobile:Command id="cmdSelectGallery" runat="server" Text="Go" />
  <mobile:Link id="Link7" runat="server" NavigateUrl="#frmWelcome">Home</mobile:Link>
  <mobile:Link id="Link8" runat="server" NavigateUrl="#frmSignup">Sign up</mobile:Link>
  <mobile:Link id="Link9" runat="server" NavigateUrl="#frmHelp">Help</mobile:Link>
  <mobile:Link id="Link19" runat="server" NavigateUrl="/MM_WebSite/help.aspx">Museum web site</mobile:Link>
</mobile:Form>
<mobile:Form id="frmPainting" runat="server">
  <mobile:Image id="Image1" runat="server" ImageUrl="images/logo.gif" AlternateText="TalveNix Museum" />
  <mobile:Label id="lblGallery" runat="server" Font-Bold="True" />
  <mobile:Image id="imgMain" runat="server" />
  <mobile:Label id="lblPainting" runat="server" Font-Bold="True" />
  <mobile:Label id="lblPainter" runat="server" />
  <mobile:Label id="lblDates" runat="server" />
  <mobile:Label id="Label8" runat="server">Choose a painting:</mobile:Label>
  <mobile:SelectionList id="lstPaintings" runat="server" />
  <mobile:Command id="cmdSelectPainting" runat="server" Text="Go" />
  <mobile:Image id="Image6" runat="server" ImageUrl="images/spacer.gif" AlternateText="" />
  <mobile:Link id="Link10" runat="server" NavigateUrl="#frmGalleries">Galleries</mobile:Link>
  <mobile:Link id="Link11" runat="server" NavigateUrl="#frmWelcome">Home</mobile:Link>
  <mobile:Link id="Link12" runat="server" NavigateUrl="#frmSignup">Sign up</mobile:Link>
  <mobile:Link id="Link13" runat="server" NavigateUrl="#frmHelp">Help</mobile:Link>
  <mobile:Link id="Link20" runat="server" NavigateUrl="/MM_WebSite/help.aspx">Museum web site</mobile:Link>
</mobile:Form>
<mobile:Form id="frmSignup" runat="server">
  <mobile:Image id="Image5" runat="server" ImageUrl="images/logo.gif" AlternateText="TalveNix Museum" />
  <mobile:Label id="Label9" runat="server" Font-Bold="True">Sign up</mobile:Label>
  <mobile:Label id="lblMessage" runat="server" Font-Bold="True" />
  <mobile:Label id="Label10" runat="server">First name</mobile:Label>
  <mobile:TextBox id="txtFirstName" runat="server" />
  <mobile:Label id="Label11" runat="server">Middle initial</mobile:Label>
  <mobile:TextBox id="txtMiddleInitial" runat="server" MaxLength="1" />
  <mobile:Label id="Label12" runat="server">Last name</mobile:Label>
  <mobile:TextBox id="txtLastName" runat="server" />
  <mobile:Label id="Label13" runat="server">Address</mobile:Label>
  <mobile:TextBox id="txtAddress" runat="server" />
  <mobile:Label id="Label14" runat="server">Apartment</mobile:Label>
  <mobile:TextBox id="txtApartment" runat="server" />
  <mobile:Label id="Label15" runat="server">City</mobile:Label>
  <mobile:TextBox id="txtCity" runat="server" />
  <mobile:Label id="Label16" runat="server">State</mobile:Label>
  <mobile:TextBox id="txtState" runat="server" />
  <mobile:Label id="Label17" runat="server">Zip</mobile:Label>
  <mobile:TextBox id="txtZip" runat="server" />
  <mobile:Label id="Label18" runat="server">Country</mobile:Label>
  <mobile:TextBox id="txtCountry" runat="server" />
  <mobile:Label id="Label19" runat="server">Daytime phone</mobile:Label>
  <mobile:TextBox id="txtDaytimePhone" runat="server" />
  <mobile:Label id="Label20" runat="server">E-mail address</mobile:Label>
  <mobile:TextBox id="txtEmailAddress" runat="server" />
  <mobile:Label id="Label21" runat="server">Gift amount</mobile:Label>
  <mobile:TextBox id="txtGiftAmount" runat="server" />
  <mobile:Label id="Label22" runat="server" Font-Bold="True">Payment</mobile:Label>
  <mobile:Label id="Label23" runat="server">Credit card</mobile:Label>
  <mobile:SelectionList id="lstCreditCard" runat="server">
    <Item Value="Visa" Text="Visa" />
    <Item Value="MasterCard" Text="MasterCard" />
    <Item Value="AmEx" Text="American Express" />
  </mobile:SelectionList>
  <mobile:Label id="Label24" runat="server">Account number</mobile:Label>
  <mobile:TextBox id="txtAccountNumber" runat="server" />
  <mobile:Label id="Label25" runat="server">Expiration month</mobile:Label>
  <mobile:SelectionList id="lstExpDateMonth" runat="server">
    <Item Value="1" Text="01" /><Item Value="2" Text="02" /><Item Value="3" Text="03" />
    <Item Value="4" Text="04" /><Item Value="5" Text="05" /><Item Value="6" Text="06" />
    <Item Value="7" Text="07" /><Item Value="8" Text="08" /><Item Value="9" Text="09" />
    <Item Value="10" Text="10" /><Item Value="11" Text="11" /><Item Value="12" Text="12" />
  </mobile:SelectionList>
  <mobile:Label id="Label26" runat="server">Expiration year</mobile:Label>
  <mobile:SelectionList id="lstExpDateYear" runat="server">
    <Item Value="2026" Text="2026" /><Item Value="2027" Text="2027" /><Item Value="2028" Text="2028" />
    <Item Value="2029" Text="2029" /><Item Value="2030" Text="2030" />
  </mobile:SelectionList>
  <mobile:Command id="cmdSubmitSignup" runat="server" Text="Submit" />
  <mobile:Label id="Label27" runat="server">Your card is charged only for the gift you enter.</mobile:Label>
  <mobile:Label id="Label28" runat="server">Fields left blank may be completed later.</mobile:Label>
  <mobile:Link id="Link14" runat="server" NavigateUrl="#frmWelcome">Home</mobile:Link>
  <mobile:Link id="Link15" runat="server" NavigateUrl="#frmGalleries">Galleries</mobile:Link>
  <mobile:Link id="Link16" runat="server" NavigateUrl="#frmHelp">Help</mobile:Link>
  <mobile:Link id="Link21" runat="server" NavigateUrl="/MM_WebSite/help.aspx">Museum web site</mobile:Link>
</mobile:Form>
