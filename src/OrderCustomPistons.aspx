<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.OrderCustomPistons" Title="Order Custom Pistons" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>Order Custom Pistons</h1>
</asp:Content>
