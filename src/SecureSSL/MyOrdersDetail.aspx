<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.MyOrdersDetail" Title="My Orders Detail" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>My Orders Detail</h1>
</asp:Content>
