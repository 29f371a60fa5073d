<%@ Page Language="VB" AutoEventWireup="false" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.CheckoutShippingOptions" Title="Checkout: Shipping Options" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>Shipping Options</h1>
<form id="CheckoutBillShipForm" runat="server">
<asp:Label ID="MyError" runat="server" EnableViewState="false" ForeColor="Red" />
<asp:Panel ID="pnlIntlShipping" runat="server" Visible="false">
<h2>International Shipping</h2>
</asp:Panel>
<asp:RadioButtonList ID="rblShippingOptions" runat="server" />
<asp:RequiredFieldValidator ID="rfvShippingOptions" runat="server" ControlToValidate="rblShippingOptions" Text="*" />
<asp:RadioButtonList ID="chkPreferredCarrier" runat="server">
<asp:ListItem Value="UPS" Selected="True">UPS</asp:ListItem>
<asp:ListItem Value="FEDEX">FedEx</asp:ListItem>
</asp:RadioButtonList>
<p>
<asp:CheckBox ID="chkOvernightSat" runat="server" Text="Saturday Delivery" /><br />
<asp:CheckBox ID="chkOvernightAM" runat="server" Text="Early AM" /><br />
<asp:CheckBox ID="chkCollectAccount" runat="server" Text="Collect Shipping Account" /><br />
<asp:CheckBox ID="chkShipComplete" runat="server" Text="Ship Complete" />
</p>
<p>Estimated Ship Date: <asp:Label ID="lblEstShipDate" runat="server" /></p>
<asp:DataGrid ID="MyList" runat="server" Visible="false" />
<asp:ImageButton ID="btnContinueCheckout" runat="server" ImageUrl="/Images/continue.gif" AlternateText="Continue Checkout" />
<asp:TextBox ID="CheckoutCode" runat="server" style="display:none" />
</form>
</asp:Content>
