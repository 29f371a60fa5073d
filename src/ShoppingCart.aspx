<%@ Page Language="VB" AutoEventWireup="false" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.ShoppingCart" Title="Shopping Cart" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>Shopping Cart</h1>
<form id="CartForm" runat="server">
<div class="CartMessage"><%= Server.HtmlEncode(Request.QueryString("CartItemAdded")) %></div>
<asp:Label ID="MyError" runat="server" CssClass="CartError" />
<asp:Panel ID="DetailsPanel" runat="server">
<asp:DataGrid ID="MyList" runat="server" AutoGenerateColumns="False" DataKeyField="Quantity" ShowFooter="True" CssClass="CartList">
<Columns>
<asp:TemplateColumn HeaderText="Stock">
<ItemTemplate>
<asp:Image ID="imgDashRedLight" runat="server" ImageUrl="/images/DashRedLight.gif" />
<asp:Image ID="imgDashYellowLight" runat="server" ImageUrl="/images/DashYellowLight.gif" />
<asp:Image ID="imgDashGreenLight" runat="server" ImageUrl="/images/DashGreenLight.gif" />
<div id="divDateAvailable" runat="server"></div>
<asp:Panel ID="pnlLostSales" runat="server">
<asp:Button ID="btnLostSale" runat="server" Text="Lost Sale" CommandName="LostSale" CommandArgument='<%# Eval("ItemID") %>' />
</asp:Panel>
</ItemTemplate>
</asp:TemplateColumn>
<asp:TemplateColumn HeaderText="Order">
<ItemTemplate><asp:CheckBox ID="chkOrderCreate" runat="server" /></ItemTemplate>
</asp:TemplateColumn>
<asp:TemplateColumn HeaderText="Part Number">
<ItemTemplate>
<asp:Label ID="ItemID" runat="server" Text='<%# Eval("ItemID") %>' /><br />
<asp:Literal ID="ProdDesc" runat="server" Mode="Encode" Text='<%# Eval("ProdDesc") %>' />
<asp:Label ID="CartItemID" runat="server" Visible="False" Text='<%# Eval("CartItemID") %>' />
<asp:Label ID="UnitOptionHold" runat="server" Visible="False" Text='<%# Eval("UnitOption") %>' />
<asp:Label ID="SetQuantity" runat="server" Visible="False" Text='<%# Eval("SetQuantity") %>' />
<asp:Label ID="lblATSSingle" runat="server" Visible="False" Text='<%# Eval("StockSingle") %>' />
<asp:Label ID="lblATSSet" runat="server" Visible="False" Text='<%# Eval("StockSet") %>' />
<asp:Label ID="lblATSL" runat="server" Visible="False" Text='<%# Eval("StockL") %>' />
<asp:Label ID="lblATSR" runat="server" Visible="False" Text='<%# Eval("StockR") %>' />
</ItemTemplate>
</asp:TemplateColumn>
<asp:TemplateColumn HeaderText="Unit">
<ItemTemplate><asp:DropDownList ID="UnitOption" runat="server" /></ItemTemplate>
</asp:TemplateColumn>
<asp:TemplateColumn HeaderText="Quantity">
<ItemTemplate><asp:TextBox ID="Quantity" runat="server" Columns="4" Text='<%# Eval("Quantity") %>' /></ItemTemplate>
</asp:TemplateColumn>
<asp:TemplateColumn HeaderText="Price">
<ItemTemplate>
<asp:Label ID="Price" runat="server" Text='<%# Eval("Price") %>' />
<asp:Label ID="RetailItemAmount" runat="server" Visible="False" Text='<%# Eval("RetailItemAmount") %>' />
</ItemTemplate>
</asp:TemplateColumn>
<asp:TemplateColumn HeaderText="Total">
<ItemTemplate>
<asp:Label ID="ExtendedAmount" runat="server" Text='<%# Eval("ExtendedAmount") %>' />
<asp:Label ID="RetailExtendedAmount" runat="server" Visible="False" Text='<%# Eval("RetailExtendedAmount") %>' />
</ItemTemplate>
</asp:TemplateColumn>
<asp:TemplateColumn Visible="False" />
</Columns>
</asp:DataGrid>
<asp:ImageButton ID="UpdateBtn" runat="server" ImageUrl="/Images/update.gif" AlternateText="Update" />
<asp:ImageButton ID="CheckoutBtn" runat="server" ImageUrl="/Images/checkout.gif" AlternateText="Checkout" />
</asp:Panel>
<asp:TextBox ID="CheckoutCode" runat="server" style="display:none" />
<asp:TextBox ID="txtBulkAddToCart" runat="server" Visible="False" />
</form>
<asp:Panel ID="pnlQuote" runat="server" Visible="False">
<table class="CartList">
<tr><th>Stock</th><th>Part Number</th><th>Price</th><th>Total</th></tr>
<tr><td><span id="lblQuoteStockStatus" runat="server"></span></td><td><span id="lblQuotePartNumber" runat="server"></span></td>
<td><span id="lblQuoteUnitPrice" runat="server"></span></td><td><span id="lblQuoteSubTotal" runat="server"></span></td></tr>
</table>
<form name="Buy" action="/AddToCart.aspx" method="post">
Part Number <input type="text" name="ItemIDText" />
Quantity <input type="text" name="QuantityText" size="4" />
<input type="hidden" name="UnitOption" value="<%= Server.HtmlEncode(Request.QueryString("QuoteUnitOption")) %>" />
<input type="submit" value="Add To Cart" />
<input type="image" name="bQuote" src="/Images/quote.gif" alt="Quote" />
</form>
<div id="divQuoteScript" runat="server"></div>
</asp:Panel>
<asp:Panel ID="pnlCoupons" runat="server">
<form action="/AddToCart.aspx" method="post">
Coupon Code <input type="text" name="CouponIDText" />
<input type="submit" value="Add Coupon" />
</form>
</asp:Panel>
<form action="/AddToCart.aspx" method="post">
<input type="hidden" name="txtMultipleAddToCart" value="1" />
<table>
<tr><th>Part Number</th><th>Quantity</th></tr>
<tr><td><input type="text" name="ItemIDText1" /></td><td><input type="text" name="QuantityText1" size="4" /></td></tr>
<tr><td><input type="text" name="ItemIDText2" /></td><td><input type="text" name="QuantityText2" size="4" /></td></tr>
<tr><td><input type="text" name="ItemIDText3" /></td><td><input type="text" name="QuantityText3" size="4" /></td></tr>
<tr><td><input type="text" name="ItemIDText4" /></td><td><input type="text" name="QuantityText4" size="4" /></td></tr>
<tr><td><input type="text" name="ItemIDText5" /></td><td><input type="text" name="QuantityText5" size="4" /></td></tr>
<tr><td><input type="text" name="ItemIDText6" /></td><td><input type="text" name="QuantityText6" size="4" /></td></tr>
<tr><td><input type="text" name="ItemIDText7" /></td><td><input type="text" name="QuantityText7" size="4" /></td></tr>
<tr><td><input type="text" name="ItemIDText8" /></td><td><input type="text" name="QuantityText8" size="4" /></td></tr>
<tr><td><input type="text" name="ItemIDText9" /></td><td><input type="text" name="QuantityText9" size="4" /></td></tr>
</table>
<input type="submit" value="Add To Cart" />
</form>
</asp:Content>
