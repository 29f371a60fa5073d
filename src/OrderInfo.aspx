<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.OrderInfo" Title="Order Info" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>Order Info</h1>
</asp:Content>
