<%@ Page Language="VB" MasterPageFile="~/ZendaVex.master" Inherits="ZenmeVo.SolleVel.WebPages.PromoMaterials" Title="Promo Materials" %>
<asp:Content ContentPlaceHolderID="ContentPlaceHolder" runat="server">
<h1>Promo Materials</h1>
</asp:Content>
