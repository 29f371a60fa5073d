<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.ProductDetail" Title="Product Detail" %>
<asp:Content ContentPlaceHolderID="head" runat="server">
<asp:Literal ID="litDescription" runat="server" />
<asp:Literal ID="litKeywords" runat="server" />
</asp:Content>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<asp:Label ID="lblGridError" runat="server" />
<asp:Panel ID="pnlInvalidProduct" runat="server" Visible="false"><p>Product Not Found.</p></asp:Panel>
<asp:DataGrid ID="MyList" runat="server" AutoGenerateColumns="false" ShowHeader="false" GridLines="None">
<Columns>
<asp:TemplateColumn>
<ItemTemplate>
<h1><%# Eval("ItemID") %></h1>
<p><%# Eval("ProdDesc") %></p>
<p>Price: $<%# Eval("RetailPrice", "{0:0.00}") %></p>
<form action="/AddToCart.aspx" method="post">
<input type="hidden" name="ItemIDText" value='<%# Eval("ItemID") %>' />
Quantity: <input type="text" name="QuantityText" value="1" size="3" />
<asp:PlaceHolder ID="plcProductSetUnitID" runat="server" Visible="false">
<select name="UnitOption"><option value="1">Single</option><option value="2">Set of <%# Eval("SetQuantity") %></option></select>
</asp:PlaceHolder>
<asp:PlaceHolder ID="plcProductLRUnitID" runat="server" Visible="false">
<select name="UnitOption"><option value="2">Set</option><option value="3">Left</option><option value="4">Right</option></select>
</asp:PlaceHolder>
<input type="submit" value="Add To Cart" />
<input type="image" name="bQuote" src="/Images/quote.gif" alt="Quote" />
</form>
<asp:PlaceHolder ID="AttributeTabs" runat="server" Visible="false">
<h2>Specifications</h2>
<table>
<asp:Repeater runat="server" DataSource='<%# CType(Container.DataItem, DataRowView).Row.GetChildRows("NestedData") %>'>
<ItemTemplate><tr><td><%# Container.DataItem("AttrName") %></td><td><%# Container.DataItem("AttrValue") %></td></tr></ItemTemplate>
</asp:Repeater>
</table>
<h2>Applications</h2>
<asp:Repeater runat="server" DataSource='<%# CType(Container.DataItem, DataRowView).Row.GetChildRows("ApplicationData") %>'>
<ItemTemplate><div><%# Container.DataItem("FormattedLink") %></div></ItemTemplate>
</asp:Repeater>
<h2>Notes</h2>
<asp:Repeater runat="server" DataSource='<%# CType(Container.DataItem, DataRowView).Row.GetChildRows("ImptNotesData") %>'>
<ItemTemplate><div><%# Container.DataItem("Note") %></div></ItemTemplate>
</asp:Repeater>
<h2>Contents</h2>
<table>
<asp:Repeater runat="server" DataSource='<%# CType(Container.DataItem, DataRowView).Row.GetChildRows("BOMItemData") %>'>
<ItemTemplate><tr><td><%# Container.DataItem("Quantity") %></td><td><%# Container.DataItem("BOMItemID") %></td></tr></ItemTemplate>
</asp:Repeater>
</table>
</asp:PlaceHolder>
</ItemTemplate>
</asp:TemplateColumn>
</Columns>
</asp:DataGrid>
<asp:Panel ID="pnlRelatedItems" runat="server">
<h2>Related Items</h2>
<asp:DataList ID="MyRelatedDataList" runat="server">
<ItemTemplate><a href='/Products/<%# Eval("ItemID") %>.aspx'><%# Eval("ItemID") %></a> <%# Eval("ProdDesc") %></ItemTemplate>
</asp:DataList>
</asp:Panel>
</asp:Content>
