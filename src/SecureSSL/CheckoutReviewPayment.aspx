<%@ Page Language="VB" AutoEventWireup="false" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.CheckoutReviewPayment" Title="Checkout: Review And Payment" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>Review And Payment</h1>
<form id="CheckoutReviewPayForm" runat="server">
<asp:Label ID="MyError" runat="server" EnableViewState="false" ForeColor="Red" />
<table>
<tr><th>Billing Address</th><th>Shipping Address</th></tr>
<tr><td>
<asp:Label ID="lblBillFirstLastName" runat="server" /><br />
<asp:Label ID="lblBillAddressLine1And2" runat="server" /><br />
<asp:Label ID="lblBillCityState" runat="server" /> <asp:Label ID="lblBillPostalCode" runat="server" /><br />
<asp:Label ID="lblBillCountryAbbr" runat="server" /><br />
<asp:Label ID="lblBillPhone" runat="server" /><br />
<asp:Label ID="lblBillEmail" runat="server" />
</td><td>
<asp:Label ID="lblShipFirstLastName" runat="server" /><br />
<asp:Label ID="lblShipAddressLine1And2" runat="server" /><br />
<asp:Label ID="lblShipCityState" runat="server" /> <asp:Label ID="lblShipPostalCode" runat="server" /><br />
<asp:Label ID="lblShipCountryAbbr" runat="server" /><br />
<asp:Label ID="lblShipPhone" runat="server" /><br />
<asp:Label ID="lblShipEmail" runat="server" />
</td></tr>
</table>
<p>Shipping Method: <asp:Label ID="lblShipMethodDesc" runat="server" /></p>
<asp:DataGrid ID="MyList" runat="server" AutoGenerateColumns="False">
<Columns>
<asp:BoundColumn DataField="ItemID" HeaderText="Part Number" />
<asp:BoundColumn DataField="ProdDesc" HeaderText="Description" />
<asp:BoundColumn DataField="Quantity" HeaderText="Quantity" />
<asp:BoundColumn DataField="Price" HeaderText="Price" DataFormatString="{0:c}" />
<asp:TemplateColumn HeaderText="Total">
<ItemTemplate><asp:Label ID="ExtendedAmount" runat="server" Text='<%# Eval("ExtendedAmount") %>' /></ItemTemplate>
</asp:TemplateColumn>
<asp:TemplateColumn Visible="False" />
</Columns>
</asp:DataGrid>
<table>
<tr><td>Item Total:</td><td><asp:Label ID="lblSubTotal" runat="server" /></td></tr>
<tr><td>Discount:</td><td><asp:Label ID="lblDiscount" runat="server" /></td></tr>
<tr><td>Shipping:</td><td><asp:Label ID="lblShipCost" runat="server" /></td></tr>
<tr><td>Tax:</td><td><asp:Label ID="lblTaxAmount" runat="server" />
<asp:Label ID="lblPSTTaxAmount" runat="server" Visible="false" />
<asp:Label ID="lblGSTTaxAmount" runat="server" Visible="false" />
<asp:Label ID="lblHSTTaxAmount" runat="server" Visible="false" /></td></tr>
<tr><td>Grand Total:</td><td><asp:Label ID="lblGrandTotal" runat="server" /></td></tr>
</table>
<asp:Label ID="lblCurrency" runat="server" Visible="false" Text="Note: Dollar amounts are shown in ($USD) and will be converted to Canadian at the current exchange rate and billed to your credit card." />
<h2>Payment</h2>
<asp:Panel ID="pnlDealerPayments" runat="server" Visible="false">
<asp:CheckBox ID="chkOpenAccount" runat="server" Text="Open Account" /><br />
<asp:CheckBox ID="chkCompanyCheck" runat="server" Text="Company Check" />
</asp:Panel>
<table>
<tr><td>Card Type:</td><td><asp:DropDownList ID="CCType" runat="server">
<asp:ListItem Value="0">---Select Card---</asp:ListItem>
<asp:ListItem Value="1">American Express</asp:ListItem>
<asp:ListItem Value="2">Discover</asp:ListItem>
<asp:ListItem Value="3">MasterCard</asp:ListItem>
<asp:ListItem Value="4">Diners Club</asp:ListItem>
<asp:ListItem Value="5">Visa</asp:ListItem>
</asp:DropDownList>
<asp:RegularExpressionValidator ID="rfvCCType" runat="server" ControlToValidate="CCType" ValidationExpression="[1-5]" Text="*" /></td></tr>
<tr><td>Name On Card:</td><td><asp:TextBox ID="CCName" runat="server" MaxLength="100" />
<asp:RequiredFieldValidator ID="rfvCCName" runat="server" ControlToValidate="CCName" Text="*" /></td></tr>
<tr><td>Card Number:</td><td><asp:TextBox ID="CCNumber" runat="server" MaxLength="16" autocomplete="off" />
<asp:RequiredFieldValidator ID="rfvCCNumber" runat="server" ControlToValidate="CCNumber" Text="*" /></td></tr>
<tr><td>Expiration (MM/YY):</td><td><asp:DropDownList ID="CCMonth" runat="server">
<asp:ListItem Value="0">MM</asp:ListItem>
<asp:ListItem>01</asp:ListItem><asp:ListItem>02</asp:ListItem><asp:ListItem>03</asp:ListItem><asp:ListItem>04</asp:ListItem>
<asp:ListItem>05</asp:ListItem><asp:ListItem>06</asp:ListItem><asp:ListItem>07</asp:ListItem><asp:ListItem>08</asp:ListItem>
<asp:ListItem>09</asp:ListItem><asp:ListItem>10</asp:ListItem><asp:ListItem>11</asp:ListItem><asp:ListItem>12</asp:ListItem>
</asp:DropDownList>
<asp:RegularExpressionValidator ID="rfvCCMonth" runat="server" ControlToValidate="CCMonth" ValidationExpression="[0-9]{2}" Text="*" />
/ <asp:DropDownList ID="CCYear" runat="server">
<asp:ListItem Value="0">YY</asp:ListItem>
<asp:ListItem Value="26">2026</asp:ListItem><asp:ListItem Value="27">2027</asp:ListItem><asp:ListItem Value="28">2028</asp:ListItem>
<asp:ListItem Value="29">2029</asp:ListItem><asp:ListItem Value="30">2030</asp:ListItem><asp:ListItem Value="31">2031</asp:ListItem>
<asp:ListItem Value="32">2032</asp:ListItem><asp:ListItem Value="33">2033</asp:ListItem><asp:ListItem Value="34">2034</asp:ListItem>
<asp:ListItem Value="35">2035</asp:ListItem><asp:ListItem Value="36">2036</asp:ListItem>
</asp:DropDownList>
<asp:RegularExpressionValidator ID="rflCCYear" runat="server" ControlToValidate="CCYear" ValidationExpression="[0-9]{2}" Text="*" /></td></tr>
<tr><td>Security Code:</td><td><asp:TextBox ID="CCCSCNumber" runat="server" MaxLength="4" Columns="4" autocomplete="off" />
<asp:RequiredFieldValidator ID="rfvCCCSCNumber" runat="server" ControlToValidate="CCCSCNumber" Text="*" /></td></tr>
</table>
<asp:DropDownList ID="ddlSalesPerson" runat="server" Visible="false" />
<p>Comment:<br /><asp:TextBox ID="txtComment" runat="server" TextMode="MultiLine" Rows="4" Columns="60" /></p>
<asp:ImageButton ID="btnContinueCheckout" runat="server" ImageUrl="/Images/placeorder.gif" AlternateText="Place Order" />
<asp:TextBox ID="CheckoutCode" runat="server" style="display:none" />
<asp:TextBox ID="DealerCheckout" runat="server" style="display:none" />
<asp:TextBox ID="MASCustID" runat="server" style="display:none" />
<asp:TextBox ID="MASCreditLimitUsed" runat="server" style="display:none" />
<asp:TextBox ID="MASShipMethKey" runat="server" style="display:none" />
<asp:TextBox ID="MASPmtTermsKey" runat="server" style="display:none" />
</form>
</asp:Content>
