<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.MyOrders" Title="My Orders" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>My Orders</h1>
<form id="frmOrderList" runat="server">
<asp:Label ID="MyError" runat="server" />
<asp:DataGrid ID="MyList" runat="server" AutoGenerateColumns="false">
<Columns>
<asp:HyperLinkColumn HeaderText="Order #" DataTextField="OrderID" DataNavigateUrlField="OrderID" DataNavigateUrlFormatString="CheckoutReceipt.aspx?OrderID={0}&OrderReview=1" />
<asp:BoundColumn HeaderText="Order Date" DataField="OrderDate" DataFormatString="{0:d}" />
<asp:BoundColumn HeaderText="Status" DataField="OrderStatusDesc" />
<asp:BoundColumn HeaderText="Tracking #" DataField="ShipTrackingNumber" />
<asp:BoundColumn HeaderText="PO #" DataField="PONumber" />
<asp:BoundColumn HeaderText="Total" DataField="GrandTotal" DataFormatString="{0:C}" />
</Columns>
</asp:DataGrid>
<asp:Panel ID="DetailsPanel" runat="server" />
</form>
</asp:Content>
