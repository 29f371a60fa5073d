<%@ Page Language="VB" AutoEventWireup="false" Inherits="ZenmeVo.SolleVel.WebPages.CheckoutReceiptPrintable" %>
<!DOCTYPE html>
<html>
<head><title>Order Receipt</title></head>
<body>
<h1>Order Receipt</h1>
<form id="CheckoutReceiptForm" runat="server">
<asp:Panel ID="pnlThanks" runat="server">
<p>Thank you for shopping at www.redline-parts.example today, your confirmation number is: <%= WebHelpers.SafeCastInteger(Request("OrderID")) %></p>
</asp:Panel>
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
<p>Payment: <asp:Label ID="lblBillPaymentType" runat="server" /><br />
Shipping Method: <asp:Label ID="lblShipMethodDesc" runat="server" /></p>
<asp:DataGrid ID="MyList" runat="server" AutoGenerateColumns="False">
<Columns>
<asp:BoundColumn DataField="ItemID" HeaderText="Part Number" />
<asp:BoundColumn DataField="Name" HeaderText="Description" />
<asp:BoundColumn DataField="QTYOptionDesc" HeaderText="Quantity" />
<asp:BoundColumn DataField="Price" HeaderText="Price" DataFormatString="{0:c}" />
<asp:BoundColumn DataField="ExtendedAmount" HeaderText="Total" DataFormatString="{0:c}" />
</Columns>
</asp:DataGrid>
<table>
<tr><td>Item Total:</td><td><asp:Label ID="lblSubTotal" runat="server" /></td></tr>
<tr><td>Discount:</td><td><asp:Label ID="lblDiscount" runat="server" /></td></tr>
<tr><td>Shipping:</td><td><asp:Label ID="lblShipCost" runat="server" /></td></tr>
<tr><td>Tax:</td><td><asp:Label ID="lblTaxAmount" runat="server" Visible="false" />
<asp:Label ID="lblPSTTaxAmount" runat="server" Visible="false" />
<asp:Label ID="lblGSTTaxAmount" runat="server" Visible="false" />
<asp:Label ID="lblHSTTaxAmount" runat="server" Visible="false" /></td></tr>
<tr><td>Grand Total:</td><td><asp:Label ID="lblGrandTotal" runat="server" /></td></tr>
</table>
<asp:Label ID="MyError" runat="server" EnableViewState="false" />
<asp:TextBox ID="CheckoutCode" runat="server" style="display:none" />
</form>
</body>
</html>
